Namespace BRIGHT_Framework.NWindows.NForms.NTemplates
    <Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
    Partial Class State
        Inherits BRIGHT_Framework.NWindows.NForms.NTemplates.Base

        'De Form overschrijft de dispose-methode, zodat de componentenlijst wordt opgeschoond.
        <System.Diagnostics.DebuggerNonUserCode()> _
        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
            MyBase.Dispose(disposing)
        End Sub

        'Vereist voor de Windows Form-ontwerper
        Private components As System.ComponentModel.IContainer

        'OPMERKING: de volgende procedure is vereist voor de Windows Form-ontwerper
        'Kan worden gewijzigd met behulp van de Windows Form-ontwerper. 
        'Gebruik niet de code-editor om deze te wijzigen.
        <System.Diagnostics.DebuggerStepThrough()> _
        Private Sub InitializeComponent()
            Me.wPnlStateMain = New System.Windows.Forms.Panel
            Me.wLblStateMain = New System.Windows.Forms.Label
            Me.wPgbStateMain = New System.Windows.Forms.ProgressBar
            Me.wPnlNavigation = New System.Windows.Forms.Panel
            Me.wBtnNavigationClose = New System.Windows.Forms.Button
            Me.wBtnNavigationCancel = New System.Windows.Forms.Button
            Me.wPnlStateSub = New System.Windows.Forms.Panel
            Me.wLblStateSub = New System.Windows.Forms.Label
            Me.wPgbStateSub = New System.Windows.Forms.ProgressBar
            Me.wPnlStateMain.SuspendLayout()
            Me.wPnlNavigation.SuspendLayout()
            Me.wPnlStateSub.SuspendLayout()
            Me.SuspendLayout()
            '
            'wPnlFooter
            '
            Me.wPnlFooter.Location = New System.Drawing.Point(0, 304)
            Me.wPnlFooter.Size = New System.Drawing.Size(240, 15)
            '
            'wPnlHeader
            '
            Me.wPnlHeader.Location = New System.Drawing.Point(0, 1)
            Me.wPnlHeader.Size = New System.Drawing.Size(240, 21)
            '
            'wPnlStateMain
            '
            Me.wPnlStateMain.BackColor = System.Drawing.Color.White
            Me.wPnlStateMain.Controls.Add(Me.wLblStateMain)
            Me.wPnlStateMain.Controls.Add(Me.wPgbStateMain)
            Me.wPnlStateMain.Location = New System.Drawing.Point(0, 120)
            Me.wPnlStateMain.Name = "wPnlStateMain"
            Me.wPnlStateMain.Size = New System.Drawing.Size(240, 50)
            Me.wPnlStateMain.Visible = False
            '
            'wLblStateMain
            '
            Me.wLblStateMain.Dock = System.Windows.Forms.DockStyle.Top
            Me.wLblStateMain.Location = New System.Drawing.Point(0, 20)
            Me.wLblStateMain.Name = "wLblStateMain"
            Me.wLblStateMain.Size = New System.Drawing.Size(240, 30)
            Me.wLblStateMain.Text = "[StateMain]"
            '
            'wPgbStateMain
            '
            Me.wPgbStateMain.Dock = System.Windows.Forms.DockStyle.Top
            Me.wPgbStateMain.Location = New System.Drawing.Point(0, 0)
            Me.wPgbStateMain.Name = "wPgbStateMain"
            Me.wPgbStateMain.Size = New System.Drawing.Size(240, 20)
            '
            'wPnlNavigation
            '
            Me.wPnlNavigation.Controls.Add(Me.wBtnNavigationClose)
            Me.wPnlNavigation.Controls.Add(Me.wBtnNavigationCancel)
            Me.wPnlNavigation.Dock = System.Windows.Forms.DockStyle.Bottom
            Me.wPnlNavigation.Location = New System.Drawing.Point(0, 254)
            Me.wPnlNavigation.Name = "wPnlNavigation"
            Me.wPnlNavigation.Size = New System.Drawing.Size(240, 50)
            '
            'wBtnNavigationClose
            '
            Me.wBtnNavigationClose.Dock = System.Windows.Forms.DockStyle.Left
            Me.wBtnNavigationClose.Location = New System.Drawing.Point(0, 0)
            Me.wBtnNavigationClose.Name = "wBtnNavigationClose"
            Me.wBtnNavigationClose.Size = New System.Drawing.Size(75, 50)
            Me.wBtnNavigationClose.TabIndex = 19
            Me.wBtnNavigationClose.Text = "[Close]"
            Me.wBtnNavigationClose.Visible = False
            '
            'wBtnNavigationCancel
            '
            Me.wBtnNavigationCancel.Dock = System.Windows.Forms.DockStyle.Right
            Me.wBtnNavigationCancel.Location = New System.Drawing.Point(165, 0)
            Me.wBtnNavigationCancel.Name = "wBtnNavigationCancel"
            Me.wBtnNavigationCancel.Size = New System.Drawing.Size(75, 50)
            Me.wBtnNavigationCancel.TabIndex = 18
            Me.wBtnNavigationCancel.Text = "[Cancel]"
            Me.wBtnNavigationCancel.Visible = False
            '
            'wPnlStateSub
            '
            Me.wPnlStateSub.BackColor = System.Drawing.Color.White
            Me.wPnlStateSub.Controls.Add(Me.wLblStateSub)
            Me.wPnlStateSub.Controls.Add(Me.wPgbStateSub)
            Me.wPnlStateSub.Location = New System.Drawing.Point(0, 170)
            Me.wPnlStateSub.Name = "wPnlStateSub"
            Me.wPnlStateSub.Size = New System.Drawing.Size(240, 50)
            Me.wPnlStateSub.Visible = False
            '
            'wLblStateSub
            '
            Me.wLblStateSub.Dock = System.Windows.Forms.DockStyle.Top
            Me.wLblStateSub.Location = New System.Drawing.Point(0, 20)
            Me.wLblStateSub.Name = "wLblStateSub"
            Me.wLblStateSub.Size = New System.Drawing.Size(240, 30)
            Me.wLblStateSub.Text = "[StateSub]"
            '
            'wPgbStateSub
            '
            Me.wPgbStateSub.Dock = System.Windows.Forms.DockStyle.Top
            Me.wPgbStateSub.Location = New System.Drawing.Point(0, 0)
            Me.wPgbStateSub.Name = "wPgbStateSub"
            Me.wPgbStateSub.Size = New System.Drawing.Size(240, 20)
            '
            'State
            '
            Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
            Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
            Me.ClientSize = New System.Drawing.Size(240, 320)
            Me.Controls.Add(Me.wPnlStateSub)
            Me.Controls.Add(Me.wPnlStateMain)
            Me.Controls.Add(Me.wPnlNavigation)
            Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
            Me.Location = New System.Drawing.Point(0, 0)
            Me.Name = "State"
            Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
            Me.Controls.SetChildIndex(Me.wPnlHeader, 0)
            Me.Controls.SetChildIndex(Me.wPnlFooter, 0)
            Me.Controls.SetChildIndex(Me.wPnlNavigation, 0)
            Me.Controls.SetChildIndex(Me.wPnlStateMain, 0)
            Me.Controls.SetChildIndex(Me.wPnlStateSub, 0)
            Me.wPnlStateMain.ResumeLayout(False)
            Me.wPnlNavigation.ResumeLayout(False)
            Me.wPnlStateSub.ResumeLayout(False)
            Me.ResumeLayout(False)

        End Sub
        Friend WithEvents wPnlStateMain As System.Windows.Forms.Panel
        Friend WithEvents wPnlStateSub As System.Windows.Forms.Panel
        Private WithEvents wPgbStateMain As System.Windows.Forms.ProgressBar
        Private WithEvents wLblStateMain As System.Windows.Forms.Label
        Private WithEvents wPnlNavigation As System.Windows.Forms.Panel
        Private WithEvents wBtnNavigationClose As System.Windows.Forms.Button
        Private WithEvents wBtnNavigationCancel As System.Windows.Forms.Button
        Private WithEvents wPgbStateSub As System.Windows.Forms.ProgressBar
        Private WithEvents wLblStateSub As System.Windows.Forms.Label
    End Class
End Namespace
