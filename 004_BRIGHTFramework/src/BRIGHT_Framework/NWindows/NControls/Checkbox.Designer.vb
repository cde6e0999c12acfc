Namespace BRIGHT_Framework.NWindows.NControls
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Checkbox
    Inherits System.Windows.Forms.Control

    Private WithEvents _chbField As System.Windows.Forms.CheckBox
End Class
End Namespace
