''' <summary>
''' Looks for a running FEMAP through COM, installs the winLIFE tools into it, and reports the
''' outcome in two labels. The model object and a winLIFE folder under FEMAP's ExePath are handed to
''' Makros_in_FEMAP_einbinden.Einbinden. The OK button stays hidden while the work runs and
''' reappears on every exit path.
''' </summary>
Public Class Form2
    Public Sub Form2Laden()
        Dim makros_einbinden As New Makros_in_FEMAP_einbinden
        Dim femap As Object = Nothing
        Dim pfad As String = ""

        lblsuchen.Text = "Detect FEMAP installation"

        Me.Show()
        cmdfertigOK.Hide()
        lblDateipfad.Hide()
        Me.Cursor = Cursors.WaitCursor

        Try
            ' GetObject throws when no instance is registered; the empty Catch leaves femap as
            ' Nothing for the check below.
            femap = GetObject(Nothing, "femap.model") ' laufende FEMAP-Instanz holen
        Catch
        End Try

        If IsNothing(femap) Then
            lblsuchen.Hide()
            lblDateipfad.Show()
            lblDateipfad.Text = "E R R O R : FEMAP is not running! Execute this application with the same user rights as FEMAP."
            Me.Cursor = Cursors.Default
            cmdfertigOK.Show()
            Exit Sub
        End If

        pfad = femap.ExePath

        If Not pfad = "" Then
            pfad = femap.ExePath & "winLIFE\"
            makros_einbinden.Einbinden(femap, pfad)

            lblDateipfad.Show()
            lblsuchen.Show()
            lblsuchen.Text = "READY, the winLIFE interface is installed in FEMAP"
            lblDateipfad.Text = "winLIFE files are in " & pfad

        Else
            lblsuchen.Hide()
            lblDateipfad.Show()
            lblDateipfad.Text = "!! No FEMAP installation detected  !!"
        End If

        Me.Cursor = Cursors.Default
        cmdfertigOK.Show()
        Me.Refresh()
 
    End Sub

    ''' <summary>
    ''' End terminates the whole application, not just this form.
    ''' </summary>
    Private Sub cmdfertigOK_Click(sender As System.Object, e As System.EventArgs) Handles cmdfertigOK.Click
        End
    End Sub
End Class
