<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucListChooserPage
    Inherits BaseWizardPage

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lstListBox = New DevExpress.XtraEditors.ListBoxControl()
        Me.SuspendLayout()
        '
        'lstListBox
        '
        Me.lstListBox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstListBox.Name = "lstListBox"
        '
        'ucListChooserPage
        '
        Me.Controls.Add(Me.lstListBox)
        Me.Name = "ucListChooserPage"
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents lstListBox As DevExpress.XtraEditors.ListBoxControl
End Class
