<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucProcessPage
    Inherits BaseWizardPage

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblCaption = New DevExpress.XtraEditors.LabelControl()
        Me.progressMarquee = New DevExpress.XtraEditors.MarqueeProgressBarControl()
        Me.SuspendLayout()
        '
        'lblCaption
        '
        Me.lblCaption.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblCaption.Font = New System.Drawing.Font(System.Drawing.FontFamily.GenericSansSerif, 12.0!, System.Drawing.FontStyle.Bold)
        Me.lblCaption.Height = 40
        Me.lblCaption.Name = "lblCaption"
        '
        'progressMarquee
        '
        Me.progressMarquee.Dock = System.Windows.Forms.DockStyle.Top
        Me.progressMarquee.Name = "progressMarquee"
        '
        'ucProcessPage
        '
        Me.Controls.Add(Me.progressMarquee)
        Me.Controls.Add(Me.lblCaption)
        Me.Name = "ucProcessPage"
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents lblCaption As DevExpress.XtraEditors.LabelControl
    Friend WithEvents progressMarquee As DevExpress.XtraEditors.MarqueeProgressBarControl
End Class
