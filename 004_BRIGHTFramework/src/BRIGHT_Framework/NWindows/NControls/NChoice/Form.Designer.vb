Imports BRIGHT_Framework.NWindows.NControls

Namespace BRIGHT_Framework.NWindows.NControls.NChoice
  <Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
  Partial Class Form : Inherits NForms.NTemplates.Base

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
      If disposing AndAlso components IsNot Nothing Then
        components.Dispose()
      End If
      MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
      Me.components = New System.ComponentModel.Container
      Me.wDgrOverview = New BRIGHT_Framework.NWindows.NControls.Grid
      Me.wBtnCancel = New BRIGHT_Framework.NWindows.NControls.Button(Me.components)
      Me.wBtnSelect = New BRIGHT_Framework.NWindows.NControls.Button(Me.components)
      CType(Me.wDgrOverview, System.ComponentModel.ISupportInitialize).BeginInit()
      Me.SuspendLayout()
      '
      'wDgrOverview
      '
      Me.wDgrOverview.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
      Me.wDgrOverview.Location = New System.Drawing.Point(3, 23)
      Me.wDgrOverview.Name = "wDgrOverview"
      Me.wDgrOverview.pSelected = Nothing
      Me.wDgrOverview.Size = New System.Drawing.Size(234, 230)
      Me.wDgrOverview.TabIndex = 0
      '
      'wBtnCancel
      '
      Me.wBtnCancel.Location = New System.Drawing.Point(3, 257)
      Me.wBtnCancel.Name = "wBtnCancel"
      Me.wBtnCancel.pBorderEnabled = True
      Me.wBtnCancel.pImage = BRIGHT_Framework.NImages.Images.EImages.CROSS
      Me.wBtnCancel.pShadowEnabled = True
      Me.wBtnCancel.pText = Nothing
      Me.wBtnCancel.Size = New System.Drawing.Size(40, 40)
      Me.wBtnCancel.TabIndex = 2
      Me.wBtnCancel.Text = Nothing
      '
      'wBtnSelect
      '
      Me.wBtnSelect.Location = New System.Drawing.Point(199, 257)
      Me.wBtnSelect.Name = "wBtnSelect"
      Me.wBtnSelect.pBorderEnabled = True
      Me.wBtnSelect.pImage = BRIGHT_Framework.NImages.Images.EImages.CHECK
      Me.wBtnSelect.pShadowEnabled = True
      Me.wBtnSelect.pText = Nothing
      Me.wBtnSelect.Size = New System.Drawing.Size(40, 40)
      Me.wBtnSelect.TabIndex = 1
      Me.wBtnSelect.Text = Nothing
      '
      'Form
      '
      Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
      Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
      Me.ClientSize = New System.Drawing.Size(240, 320)
      Me.Controls.Add(Me.wBtnSelect)
      Me.Controls.Add(Me.wDgrOverview)
      Me.Controls.Add(Me.wBtnCancel)
      Me.Location = New System.Drawing.Point(0, 0)
      Me.Name = "Form"
      Me.Text = "Form"
      Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
      Me.Controls.SetChildIndex(Me.wBtnCancel, 0)
      Me.Controls.SetChildIndex(Me.wDgrOverview, 0)
      Me.Controls.SetChildIndex(Me.wBtnSelect, 0)
      CType(Me.wDgrOverview, System.ComponentModel.ISupportInitialize).EndInit()
      Me.ResumeLayout(False)

    End Sub
    Friend WithEvents wDgrOverview As Grid
    Friend WithEvents wBtnCancel As Button
    Friend WithEvents wBtnSelect As Button
  End Class
End Namespace
