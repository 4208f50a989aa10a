<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucPropertiesPage
    Inherits BaseWizardPage

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.propGrid = New DevExpress.XtraVerticalGrid.PropertyGridControl()
        Me.SuspendLayout()
        '
        'propGrid
        '
        Me.propGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.propGrid.Name = "propGrid"
        '
        'ucPropertiesPage
        '
        Me.Controls.Add(Me.propGrid)
        Me.Name = "ucPropertiesPage"
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents propGrid As DevExpress.XtraVerticalGrid.PropertyGridControl
End Class
