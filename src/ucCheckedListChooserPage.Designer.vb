<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucCheckedListChooserPage
    Inherits BaseWizardPage

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lstListBox = New DevExpress.XtraEditors.CheckedListBoxControl()
        Me.SuspendLayout()
        '
        'lstListBox
        '
        Me.lstListBox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstListBox.CheckOnClick = True
        Me.lstListBox.Name = "lstListBox"
        '
        'ucCheckedListChooserPage
        '
        Me.Controls.Add(Me.lstListBox)
        Me.Name = "ucCheckedListChooserPage"
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents lstListBox As DevExpress.XtraEditors.CheckedListBoxControl
End Class
