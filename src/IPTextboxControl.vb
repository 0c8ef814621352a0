' Provides a user control that edits a dotted four-part address in four text boxes, one per part,
' and keeps a copy of each part in the mIPValue fields, padded to three digits. Each box's
' KeyPress handler drops non-digit keys, and its TextChanged handler reverts invalid or over-255
' text and refreshes the stored part. IPValue reads the stored parts, not the boxes. Arrow keys at
' a box edge, a full three-digit box, and backspace in an empty box move focus between
' neighbouring boxes through SelectNextControl. Setting IPValue or calling IPTextClear writes the
' boxes, and the TextChanged handlers then keep the stored parts in step.
Imports System.Windows.Forms
Imports System.Drawing

''' <summary>
''' Uses the IPTextBox.bmp resource stored beside this type as the control's toolbox icon.
''' </summary>
<ToolboxBitmap(GetType(IPTextBoxControl), "IPTextBox.bmp")> _
Public Class IPTextBoxControl

    ''' <summary>
    ''' Loop counter for the IPValue setter's loops. It is a field, so every loop reuses the same
    ''' variable.
    ''' </summary>
    Dim i As Integer                    'for文用変数

    ''' <summary>
    ''' Each stored part is three characters padded with leading zeros, and is "000" while its box
    ''' is empty. The IPValue getter joins these values, not the box text.
    ''' </summary>
    Dim mIPValue1 As String = "000"     'IP値保存変数(1つ目のオクテット)
    Dim mIPValue2 As String = "000"     'IP値保存変数(2つ目のオクテット)
    Dim mIPValue3 As String = "000"     'IP値保存変数(3つ目のオクテット)
    Dim mIPValue4 As String = "000"     'IP値保存変数(4つ目のオクテット)
    ''' <summary>
    ''' Receives the parts split from a value assigned to IPValue. Its declared size does not matter
    ''' because the setter replaces the array.
    ''' </summary>
    Dim IPArray(16) As String           'Split値を格納する配列
    ''' <summary>
    ''' Copies of the parts that the setter strips of digits. Only indexes 0 to 3 are used.
    ''' </summary>
    Dim IPArrayBuff(4) As String        'Split値を格納する配列　バッファ用
    Dim mLicenseCode As String          'License文字列
    ''' <summary>
    ''' Set to 1 once the trial message has been shown, so the message appears at most once per
    ''' control instance.
    ''' </summary>
    Dim LicenseScreenTime As Integer = 0 'メッセージボックスの表示フラグ

    'Call            : 引数無し
    'Return          : 成功 0
    'Function        : テキストを空にする
    Public Function IPTextClear() As Integer
        txtIP1.Text = ""
        txtIP2.Text = ""
        txtIP3.Text = ""
        txtIP4.Text = ""

        ' Emptying a box stores its part as "000"; the stored parts are reset here as well.
        mIPValue1 = "000"
        mIPValue2 = "000"
        mIPValue3 = "000"
        mIPValue4 = "000"

        Return 0
    End Function

    'Call            : 引数無し
    'Return          : IP値
    'Function        : IP値を返す
    Public Property IPValue() As String
        Get
            Return mIPValue1 & "." & mIPValue2 & "." & _
            mIPValue3 & "." & mIPValue4
        End Get
        Set(ByVal Value As String)
            ' An empty value is ignored rather than clearing the control. IPTextClear is the way
            ' to clear it.
            If Value = "" Then Return

            'IP分Split
            ReDim IPArray(10)
            For i = 0 To 5
                IPArray(i) = "0"
            Next i

            ' Split replaces the whole array. Anything but exactly four dot-separated parts, none of
            ' them empty, leaves the control unchanged.
            IPArray = Split(Value, ".")

            'IP値として適正か判定
            If UBound(IPArray) <> 3 Then Exit Property

            For i = 0 To 3
                If IPArray(i) = "" Then Exit Property
                ' Parts are copied so that the digit stripping below works on the copies and
                ' IPArray keeps the original text for the range check.
                IPArrayBuff(i) = IPArray(i)
            Next i

            ' Removes every digit from each copy. A copy that ends up empty was all digits, so
            ' "192" becomes "" while "1a" leaves "a" and blocks the whole assignment.
            For i = 0 To 3
                If IPArrayBuff(i).Length <> 0 Then IPArrayBuff(i) = Replace(IPArrayBuff(i), "1", "")
                If IPArrayBuff(i).Length <> 0 Then IPArrayBuff(i) = Replace(IPArrayBuff(i), "2", "")
                If IPArrayBuff(i).Length <> 0 Then IPArrayBuff(i) = Replace(IPArrayBuff(i), "3", "")
                If IPArrayBuff(i).Length <> 0 Then IPArrayBuff(i) = Replace(IPArrayBuff(i), "4", "")
                If IPArrayBuff(i).Length <> 0 Then IPArrayBuff(i) = Replace(IPArrayBuff(i), "5", "")
                If IPArrayBuff(i).Length <> 0 Then IPArrayBuff(i) = Replace(IPArrayBuff(i), "6", "")
                If IPArrayBuff(i).Length <> 0 Then IPArrayBuff(i) = Replace(IPArrayBuff(i), "7", "")
                If IPArrayBuff(i).Length <> 0 Then IPArrayBuff(i) = Replace(IPArrayBuff(i), "8", "")
                If IPArrayBuff(i).Length <> 0 Then IPArrayBuff(i) = Replace(IPArrayBuff(i), "9", "")
                If IPArrayBuff(i).Length <> 0 Then IPArrayBuff(i) = Replace(IPArrayBuff(i), "0", "")
            Next i

            ' Writes the boxes only when all four parts are pure digits. Otherwise the setter ends
            ' silently and the old value stays in place.
            If IPArrayBuff(0).Length = 0 And IPArrayBuff(1).Length = 0 And IPArrayBuff(2).Length = 0 And IPArrayBuff(3).Length = 0 Then
                ' Parts of 255 or more are clamped, so "300" becomes "255". A very long digit
                ' string is therefore clamped before CInt sees it.
                If Val(IPArray(0)) >= 255 Then
                    IPArray(0) = "255"
                End If
                If Val(IPArray(1)) >= 255 Then
                    IPArray(1) = "255"
                End If
                If Val(IPArray(2)) >= 255 Then
                    IPArray(2) = "255"
                End If
                If Val(IPArray(3)) >= 255 Then
                    IPArray(3) = "255"
                End If

                '各オクテットのテキストボックスの中身設定
                txtIP1.Text = Trim(CInt(IPArray(0)))
                txtIP2.Text = Trim(CInt(IPArray(1)))
                txtIP3.Text = Trim(CInt(IPArray(2)))
                txtIP4.Text = Trim(CInt(IPArray(3)))
            End If
        End Set
    End Property

    'Return          : バージョン
    'Function        : 現在のバージョン　デフォルト1.0.0
    Public ReadOnly Property Ver() As String
        Get
            ' Fixed string; no other member changes it.
            Return "1.0.0"
        End Get
    End Property

    ''' <summary>
    ''' Only txtIP1's KeyPress handler reads this code, and a matching value suppresses the trial
    ''' message there.
    ''' </summary>
    Public Property LicenseCode() As String
        Get
            Return mLicenseCode
        End Get
        Set(ByVal Value As String)
            mLicenseCode = Value
        End Set
    End Property

    Private Sub txtIP1_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtIP1.KeyDown
        ' Right arrow with the caret after the last character moves focus to the next tab-stop
        ' control, with no nested controls and no wrap. The first box handles only Right.
        If e.KeyCode = Keys.Right And txtIP1.SelectionStart = txtIP1.TextLength Then
            Me.SelectNextControl(Me.ActiveControl, True, True, False, False)
        End If
    End Sub

    Private Sub txtIP1_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtIP1.KeyPress
        'LicenseCode校正(1)
        ' Digit filtering runs before the license check, so the early exit below never lets other
        ' characters through.
        If (e.KeyChar < "0"c Or e.KeyChar > "9"c) And Not e.KeyChar = vbBack Then
            e.Handled = True
        End If
        ' Compares characters 1 to 4 and 5 to 9 of the code with fixed strings. On a match the
        ' trial message is skipped.
        If Mid(mLicenseCode, 1, 4) = "4510" And Mid(mLicenseCode, 5, 5) = "-8150" Then Exit Sub
        ' Without a matching code, the first key press in the first box shows the message, whether
        ' or not the key was accepted. The other boxes never check the code.
        If LicenseScreenTime <> 1 Then
            MsgBox("現在IPTextBoxContorlは試用期間中です。")
            LicenseScreenTime = 1
        End If
    End Sub

    Private Sub txtIP1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtIP1.TextChanged
        ' An empty box is stored as "000" and skips the checks below, so CInt never receives an
        ' empty string.
        If txtIP1.Text = "" Then
            mIPValue1 = "000"
            Exit Sub
        End If

        ' Text that is not all digits, which only a paste brings in, or a value over 255 reverts to
        ' the part's stored value: "25" then "6" gives "256" and goes back to "25".
        If txtIP1.Text Like "*[!0-9]*" OrElse CInt(txtIP1.Text) >= 256 Then
            ' Assigning Text fires this handler again with the reverted text, which passes the
            ' check. CInt drops the padding, so a stored "025" shows as 25.
            txtIP1.Text = CInt(mIPValue1)
        End If
        ' A full three-digit box hands focus on, so typing 192 moves straight to the second box.
        If txtIP1.TextLength = 3 Then
            Me.SelectNextControl(Me.ActiveControl, True, True, False, False)
        End If
        ' Pads on the left and keeps the last three characters: "7" gives "007", "42" gives "042"
        ' and "192" stays "192".
        mIPValue1 = Microsoft.VisualBasic.Right("00" & txtIP1.Text, 3)
    End Sub

    Private Sub txtIP2_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtIP2.KeyDown
        ' Right at the end moves forward and Left at position 0 moves back, so the arrow keys walk
        ' across the boxes as if they were one field.
        If e.KeyCode = Keys.Right And txtIP2.SelectionStart = txtIP2.TextLength Then
            Me.SelectNextControl(Me.ActiveControl, True, True, False, False)
        ElseIf e.KeyCode = Keys.Left And txtIP2.SelectionStart = 0 Then
            Me.SelectNextControl(Me.ActiveControl, False, True, False, False)
        End If
    End Sub

    Private Sub txtIP2_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtIP2.KeyPress
        If (e.KeyChar < "0"c Or e.KeyChar > "9"c) And Not e.KeyChar = vbBack Then
            e.Handled = True
        End If

        'クリア原因の枝判断
        If e.KeyChar = vbBack And txtIP2.TextLength = 0 And txtIP1.TextLength <> 0 Then
            ' Backspace in an empty second box moves back and deletes the last character of the
            ' first box, leaving the caret at its end, so backspacing continues across the
            ' separator. The shortened text updates mIPValue1 through the first box's TextChanged
            ' handler.
            Me.SelectNextControl(Me.ActiveControl, False, True, False, False)
            txtIP1.Text = Microsoft.VisualBasic.Left(txtIP1.Text, txtIP1.TextLength - 1)
            txtIP1.SelectionStart = txtIP1.TextLength
        ElseIf e.KeyChar = vbBack And txtIP2.TextLength = 0 And txtIP1.TextLength = 0 Then
            ' With both boxes empty, backspace only moves focus back.
            Me.SelectNextControl(Me.ActiveControl, False, True, False, False)
        End If
    End Sub

    ''' <summary>
    ''' Same rules as the first box's handler, applied to the second part.
    ''' </summary>
    Private Sub txtIP2_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtIP2.TextChanged
        If txtIP2.Text = "" Then
            mIPValue2 = "000"
            Exit Sub
        End If

        If txtIP2.Text Like "*[!0-9]*" OrElse CInt(txtIP2.Text) >= 256 Then
            txtIP2.Text = CInt(mIPValue2)
        End If
        If txtIP2.TextLength = 3 Then
            Me.SelectNextControl(Me.ActiveControl, True, True, False, False)
        End If
        mIPValue2 = Microsoft.VisualBasic.Right("00" & txtIP2.Text, 3)
    End Sub

    Private Sub txtIP3_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtIP3.KeyDown
        If e.KeyCode = Keys.Right And txtIP3.SelectionStart = txtIP3.TextLength Then
            Me.SelectNextControl(Me.ActiveControl, True, True, False, False)
        ElseIf e.KeyCode = Keys.Left And txtIP3.SelectionStart = 0 Then
            Me.SelectNextControl(Me.ActiveControl, False, True, False, False)
        End If
    End Sub

    Private Sub txtIP3_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtIP3.KeyPress
        If (e.KeyChar < "0"c Or e.KeyChar > "9"c) And Not e.KeyChar = vbBack Then
            e.Handled = True
        End If

        'クリア原因の枝判断
        If e.KeyChar = vbBack And txtIP3.TextLength = 0 And txtIP2.TextLength <> 0 Then
            ' Same backspace handling as the second box, reaching back into the second box.
            Me.SelectNextControl(Me.ActiveControl, False, True, False, False)
            txtIP2.Text = Microsoft.VisualBasic.Left(txtIP2.Text, txtIP2.TextLength - 1)
            txtIP2.SelectionStart = txtIP2.TextLength
        ElseIf e.KeyChar = vbBack And txtIP3.TextLength = 0 And txtIP2.TextLength = 0 Then
            Me.SelectNextControl(Me.ActiveControl, False, True, False, False)
        End If
    End Sub

    Private Sub txtIP3_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtIP3.TextChanged
        If txtIP3.Text = "" Then
            mIPValue3 = "000"
            Exit Sub
        End If

        If txtIP3.Text Like "*[!0-9]*" OrElse CInt(txtIP3.Text) >= 256 Then
            txtIP3.Text = CInt(mIPValue3)
        End If
        If txtIP3.TextLength = 3 Then
            Me.SelectNextControl(Me.ActiveControl, True, True, False, False)
        End If
        mIPValue3 = Microsoft.VisualBasic.Right("00" & txtIP3.Text, 3)
    End Sub

    Private Sub txtIP4_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtIP4.KeyDown
        ' The last box handles only Left, stepping back to the third box.
        If e.KeyCode = Keys.Left And txtIP4.SelectionStart = 0 Then
            Me.SelectNextControl(Me.ActiveControl, False, True, False, False)
        End If
    End Sub

    Private Sub txtIP4_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtIP4.KeyPress
        If (e.KeyChar < "0"c Or e.KeyChar > "9"c) And Not e.KeyChar = vbBack Then
            e.Handled = True
        End If

        'クリア原因の枝判断
        If e.KeyChar = vbBack And txtIP4.TextLength = 0 And txtIP3.TextLength <> 0 Then
            ' Same backspace handling, reaching back into the third box.
            Me.SelectNextControl(Me.ActiveControl, False, True, False, False)
            txtIP3.Text = Microsoft.VisualBasic.Left(txtIP3.Text, txtIP3.TextLength - 1)
            txtIP3.SelectionStart = txtIP3.TextLength
        ElseIf e.KeyChar = vbBack And txtIP4.TextLength = 0 And txtIP3.TextLength = 0 Then
            Me.SelectNextControl(Me.ActiveControl, False, True, False, False)
        End If
    End Sub

    Private Sub txtIP4_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtIP4.TextChanged
        If txtIP4.Text = "" Then
            mIPValue4 = "000"
            Exit Sub
        End If

        ' Unlike the other boxes, a full fourth box does not move focus on.
        If txtIP4.Text Like "*[!0-9]*" OrElse CInt(txtIP4.Text) >= 256 Then
            txtIP4.Text = CInt(mIPValue4)
        End If
        mIPValue4 = Microsoft.VisualBasic.Right("00" & txtIP4.Text, 3)
    End Sub

    ''' <summary>
    ''' InitializeComponent creates the boxes and labels that every other member here reads, so it
    ''' must run before any of them is used.
    ''' </summary>
    Public Sub New()
        ' この呼び出しは、Windowsフォーム デザイナで必要です。
        InitializeComponent()
    End Sub

    Private Sub txtAll_EnabledChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAll.EnabledChanged
        ' A disabled control paints txtAll and the three lbPiriod labels in the system control
        ' colour, and an enabled one restores the window colour, so the whole field changes colour
        ' together.
        If txtAll.Enabled = False Then
            txtAll.BackColor = SystemColors.Control
            lbPiriod1.BackColor = SystemColors.Control
            lbPiriod2.BackColor = SystemColors.Control
            lbPiriod3.BackColor = SystemColors.Control
        Else
            txtAll.BackColor = SystemColors.Window
            lbPiriod1.BackColor = SystemColors.Window
            lbPiriod2.BackColor = SystemColors.Window
            lbPiriod3.BackColor = SystemColors.Window
        End If
    End Sub

End Class
