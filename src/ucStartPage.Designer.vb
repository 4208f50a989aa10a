<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucStartPage
    Inherits BaseWizardPage

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblCaption = New DevExpress.XtraEditors.LabelControl()
        Me.lblInstructions = New DevExpress.XtraEditors.LabelControl()
        Me.SuspendLayout()
        '
        'lblCaption
        '
        Me.lblCaption.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblCaption.Font = New System.Drawing.Font(System.Drawing.FontFamily.GenericSansSerif, 12.0!, System.Drawing.FontStyle.Bold)
        Me.lblCaption.Height = 40
        Me.lblCaption.Name = "lblCaption"
        '
        'lblInstructions
        '
        Me.lblInstructions.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblInstructions.Name = "lblInstructions"
        '
        'ucStartPage
        '
        Me.Controls.Add(Me.lblInstructions)
        Me.Controls.Add(Me.lblCaption)
        Me.Name = "ucStartPage"
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents lblCaption As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblInstructions As DevExpress.XtraEditors.LabelControl
End Class
