<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucFinishPage
    Inherits BaseWizardPage

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.txtFinisfh = New DevExpress.XtraEditors.MemoEdit()
        Me.SuspendLayout()
        '
        'txtFinisfh
        '
        Me.txtFinisfh.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtFinisfh.ReadOnly = True
        Me.txtFinisfh.Name = "txtFinisfh"
        '
        'ucFinishPage
        '
        Me.Controls.Add(Me.txtFinisfh)
        Me.Name = "ucFinishPage"
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents txtFinisfh As DevExpress.XtraEditors.MemoEdit
End Class
