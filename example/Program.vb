' Hosts one IPTextBoxControl on a form: the address given as the first argument is shown in the
' four boxes, and the address in them when the window closes is written to standard output.
Module Program
    Sub Main(ByVal args() As String)
        ' IPAGothic 9pt measures as the control's designer font did, so its fixed 151x21 frame
        ' holds all four boxes.
        Dim form As New Form With {.Font = New Drawing.Font("IPAGothic", 9)}
        Dim ipBox As New IPTextBoxControl.IPTextBoxControl
        form.Controls.Add(ipBox)
        If args.Length > 0 Then ipBox.IPValue = args(0)
        Application.Run(form)
        Console.WriteLine(ipBox.IPValue)
    End Sub
End Module
