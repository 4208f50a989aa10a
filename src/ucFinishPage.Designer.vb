<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucFinishPage
    Inherits BaseWizardPage

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.txtFinish = New DevExpress.XtraEditors.MemoEdit()
        Me.SuspendLayout()
        '
        'txtFinish
        '
        Me.txtFinish.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtFinish.ReadOnly = True
        Me.txtFinish.Name = "txtFinish"
        '
        'ucFinishPage
        '
        Me.Controls.Add(Me.txtFinish)
        Me.Name = "ucFinishPage"
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents txtFinish As DevExpress.XtraEditors.MemoEdit
End Class
