''' <summary>
''' Start of the installer: opens Form2, installs, and keeps the window until OK or close.
''' </summary>
Module Start
    Sub Main()
        Dim frm As New Form2
        frm.Form2Laden()
        Application.Run(frm)
    End Sub
End Module
