' Drives the control as a program joins it: on a shown Form, with keys sent to the focused box as
' Windows sends them (WM_KEYDOWN, then WM_CHAR), so its KeyDown, KeyPress and TextChanged handlers run.
Public Class IPTextBoxControlTests
    ''' <summary>
    ''' Windows message IDs, passed unchanged to the box's WndProc, so they must keep the values
    ''' Windows uses for a key press and the character it produces.
    ''' </summary>
    Const WM_KEYDOWN As Integer = &H100
    Const WM_CHAR As Integer = &H102
    ''' <summary>
    ''' WndProc is protected, so it is found by reflection with NonPublic and Instance; invoking it
    ''' makes the box handle a message as if Windows had sent it, which raises its KeyDown and
    ''' KeyPress events.
    ''' </summary>
    Shared ReadOnly WndProc As Reflection.MethodInfo =
        GetType(TextBox).GetMethod("WndProc", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)

    ''' <summary>
    ''' Counts the forms the timer closes; xUnit makes a new class instance for each test, so every
    ''' test starts it at 0.
    ''' </summary>
    Dim notices As Integer

    ' Shows the control on a form and runs the test there; a timer counts and closes every
    ' message box that the control opens.
    Private Sub OnForm(ByVal test As Action(Of IPTextBoxControl.IPTextBoxControl))
        Using form As New Form, timer As New Timer With {.Interval = 50}
            Dim ipBox As New IPTextBoxControl.IPTextBoxControl
            form.Controls.Add(ipBox)
            AddHandler timer.Tick, Sub()
                                       ' ToList copies the open forms first, because closing a
                                       ' form while enumerating Application.OpenForms would change
                                       ' the collection mid-loop.
                                       For Each other As Form In Application.OpenForms.Cast(Of Form).Where(Function(f) f IsNot form).ToList()
                                           notices += 1
                                           other.Close()
                                       Next
                                   End Sub
            ' The form is shown before anything gets focus, because Focus needs a visible control
            ' with a handle.
            form.Show()
            ' Send always targets ipBox.ActiveControl, so every test starts typing in the first
            ' part.
            ipBox.Controls("txtIP1").Focus()
            timer.Start()
            ' The test runs synchronously inside the Using block; the form and the timer are
            ' disposed as soon as it returns.
            test(ipBox)
        End Using
    End Sub

    Private Sub Send(ByVal ipBox As IPTextBoxControl.IPTextBoxControl, ByVal msg As Integer, ByVal wParam As Integer)
        ' The message goes to whichever part has focus, so these tests follow the control's own
        ' focus moves.
        Dim box = ipBox.ActiveControl
        WndProc.Invoke(box, New Object() {Message.Create(box.Handle, msg, New IntPtr(wParam), IntPtr.Zero)})
    End Sub

    Private Sub Press(ByVal ipBox As IPTextBoxControl.IPTextBoxControl, ByVal key As Keys)
        Send(ipBox, WM_KEYDOWN, key)
    End Sub

    Private Sub Type(ByVal ipBox As IPTextBoxControl.IPTextBoxControl, ByVal text As String)
        For Each c As Char In text
            ' For letters and digits, the WM_KEYDOWN code is the upper-case character: "a" sends
            ' 65 (Keys.A), then WM_CHAR sends 97.
            Send(ipBox, WM_KEYDOWN, AscW(Char.ToUpper(c)))
            Send(ipBox, WM_CHAR, AscW(c))
        Next
    End Sub

    <Fact>
    Public Sub TypingAnAddressFillsThePartsAndReadsZeroPadded()
        OnForm(Sub(ipBox)
                   ' Trace: 1 and 9 fill part 1, "a" is dropped, and 2 completes "192". Then 168
                   ' fills part 2 and 1 goes to part 3; Right moves on, and 10 goes to part 4.
                   Type(ipBox, "19a21681")
                   Press(ipBox, Keys.Right)
                   Type(ipBox, "10")
                   Assert.Equal("192", ipBox.Controls("txtIP1").Text)
                   Assert.Equal("192.168.001.010", ipBox.IPValue)
               End Sub)
    End Sub

    <Fact>
    Public Sub APartOver255GoesBackToItsEarlierText()
        OnForm(Sub(ipBox)
                   Type(ipBox, "256")
                   ' 2 and 5 give "25"; 6 would make 256, over 255, so the part goes back to "25".
                   ' Empty parts read as 000.
                   Assert.Equal("25", ipBox.Controls("txtIP1").Text)
                   Assert.Equal("025.000.000.000", ipBox.IPValue)
                   ' A paste skips the key filter: the part keeps its own text.
                   ipBox.Controls("txtIP2").Focus()
                   Type(ipBox, "7")
                   For Each pasted In {"300", "x"}
                       Dim part = CType(ipBox.Controls("txtIP2"), TextBox)
                       part.SelectAll()
                       ' Replacing the text by pasting still does not keep "300" or "x".
                       part.Paste(pasted)
                       Assert.Equal("7", part.Text)
                   Next
                   Assert.Equal("025.007.000.000", ipBox.IPValue)
               End Sub)
    End Sub

    <Fact>
    Public Sub ArrowsAndBackspaceMoveBetweenParts()
        OnForm(Sub(ipBox)
                   Type(ipBox, "1")
                   Press(ipBox, Keys.Right)
                   Assert.Equal("txtIP2", ipBox.ActiveControl.Name)
                   Type(ipBox, "45")
                   Press(ipBox, Keys.Right)
                   ' In the empty third part, Back goes back to part 2 and removes its last digit,
                   ' so "45" becomes "4".
                   Type(ipBox, ChrW(Keys.Back))
                   Assert.Equal("txtIP2", ipBox.ActiveControl.Name)
                   Assert.Equal("4", ipBox.ActiveControl.Text)
                   Type(ipBox, ChrW(Keys.Back))
                   Assert.Equal("001.000.000.000", ipBox.IPValue)
                   Press(ipBox, Keys.Left)
                   Press(ipBox, Keys.Left)
                   Assert.Equal("txtIP1", ipBox.ActiveControl.Name)
               End Sub)
    End Sub

    <Fact>
    Public Sub SettingIPValueFillsTheBoxesOrLeavesABadAddressOut()
        OnForm(Sub(ipBox)
                   ' A part over 255 is stored as 255. A later setting with the wrong part count,
                   ' a non-digit or an empty part leaves the value unchanged.
                   ipBox.IPValue = "10.300.0.7"
                   Assert.Equal("255", ipBox.Controls("txtIP2").Text)
                   Assert.Equal("010.255.000.007", ipBox.IPValue)
                   For Each bad In {"1.2.3", "1.2.3.4.5", "1.2.x.4", "1..3.4", ""}
                       ipBox.IPValue = bad
                       Assert.Equal("010.255.000.007", ipBox.IPValue)
                   Next
                   ipBox.IPValue = "1.2.3.99999999999"
                   Assert.Equal("001.002.003.255", ipBox.IPValue)
               End Sub)
    End Sub

    <Fact>
    Public Sub IPTextClearEmptiesTheBoxes()
        OnForm(Sub(ipBox)
                   ipBox.IPValue = "1.2.3.4"
                   ' IPTextClear returns 0 here and empties every box, which then reads as 000.
                   Assert.Equal(0, ipBox.IPTextClear())
                   Assert.Equal("", ipBox.Controls("txtIP4").Text)
                   Assert.Equal("000.000.000.000", ipBox.IPValue)
               End Sub)
    End Sub

    <Fact>
    Public Sub TheTrialNoticeShowsOnceForKeysInTheFirstPart()
        OnForm(Sub(ipBox)
                   ' With this LicenseCode, keys in part 2 open no form, and the two keys in part
                   ' 1 together open exactly one.
                   ipBox.LicenseCode = "0000-0000"
                   ipBox.Controls("txtIP2").Focus()
                   Type(ipBox, "12")
                   Assert.Equal(0, notices)
                   ipBox.Controls("txtIP1").Focus()
                   Type(ipBox, "12")
                   Assert.Equal(1, notices)
               End Sub)
    End Sub

    <Fact>
    Public Sub DisablingTheControlGreysItsFrameAndDots()
        OnForm(Sub(ipBox)
                   ' Disabling greys the frame box and the dots, and enabling restores the window
                   ' colour.
                   ipBox.Enabled = False
                   Assert.Equal(SystemColors.Control, ipBox.Controls("txtAll").BackColor)
                   Assert.Equal(SystemColors.Control, ipBox.Controls("lbPiriod2").BackColor)
                   ipBox.Enabled = True
                   Assert.Equal(SystemColors.Window, ipBox.Controls("txtAll").BackColor)
                   Assert.Equal(SystemColors.Window, ipBox.Controls("lbPiriod2").BackColor)
               End Sub)
    End Sub

    <Fact>
    Public Sub TheToolboxBitmapIsFound()
        Dim type = GetType(IPTextBoxControl.IPTextBoxControl)
        Dim attribute = CType(System.Attribute.GetCustomAttribute(type, GetType(ToolboxBitmapAttribute)), ToolboxBitmapAttribute)
        ' The type's ToolboxBitmapAttribute must resolve to a 16x16 image.
        Assert.Equal(New Size(16, 16), attribute.GetImage(type).Size)
    End Sub
End Class
