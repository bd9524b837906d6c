<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form2
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblsuchen = New System.Windows.Forms.Label()
        Me.lblDateipfad = New System.Windows.Forms.Label()
        Me.cmdfertigOK = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lblsuchen
        '
        Me.lblsuchen.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lblsuchen.Font = New System.Drawing.Font("Arial", 9.176471!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblsuchen.Location = New System.Drawing.Point(15, 9)
        Me.lblsuchen.Name = "lblsuchen"
        Me.lblsuchen.Size = New System.Drawing.Size(557, 25)
        Me.lblsuchen.TabIndex = 0
        Me.lblsuchen.Text = "lblSuchen"
        Me.lblsuchen.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblsuchen.Visible = False
        '
        'lblDateipfad
        '
        Me.lblDateipfad.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblDateipfad.Font = New System.Drawing.Font("Arial", 9.176471!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDateipfad.Location = New System.Drawing.Point(13, 44)
        Me.lblDateipfad.Name = "lblDateipfad"
        Me.lblDateipfad.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblDateipfad.Size = New System.Drawing.Size(560, 40)
        Me.lblDateipfad.TabIndex = 1
        Me.lblDateipfad.Text = "lblDateipfad"
        Me.lblDateipfad.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cmdfertigOK
        '
        Me.cmdfertigOK.Font = New System.Drawing.Font("Arial", 7.764706!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdfertigOK.Location = New System.Drawing.Point(248, 99)
        Me.cmdfertigOK.Name = "cmdfertigOK"
        Me.cmdfertigOK.Size = New System.Drawing.Size(89, 29)
        Me.cmdfertigOK.TabIndex = 4
        Me.cmdfertigOK.Text = "OK"
        Me.cmdfertigOK.UseVisualStyleBackColor = True
        '
        'Form2
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(584, 140)
        Me.Controls.Add(Me.cmdfertigOK)
        Me.Controls.Add(Me.lblDateipfad)
        Me.Controls.Add(Me.lblsuchen)
        Me.Name = "Form2"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "FEMAP instaltion path"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblsuchen As System.Windows.Forms.Label
    Friend WithEvents lblDateipfad As System.Windows.Forms.Label
    Friend WithEvents cmdfertigOK As System.Windows.Forms.Button
End Class
