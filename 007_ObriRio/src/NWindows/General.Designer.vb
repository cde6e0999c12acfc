Namespace NWindows
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class General
    Inherits System.Windows.Forms.Form

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(General))
        Me.wPnlHeader = New System.Windows.Forms.Panel
        Me.wLblHeaderCenter = New System.Windows.Forms.Label
        Me.wLblHeaderRight = New System.Windows.Forms.Label
        Me.wPnlFooter = New System.Windows.Forms.Panel
        Me.wBtnCancel = New System.Windows.Forms.Button
        Me.wBtnClose = New System.Windows.Forms.Button
        Me.wPnlHeaderSpace = New System.Windows.Forms.Panel
        Me.wPnlFooterSpace = New System.Windows.Forms.Panel
        Me.wPnlContent = New System.Windows.Forms.Panel
        Me.wPnlHeader.SuspendLayout()
        Me.wPnlFooter.SuspendLayout()
        Me.SuspendLayout()
        '
        'wPnlHeader
        '
        Me.wPnlHeader.BackColor = System.Drawing.Color.FromArgb(CType(CType(62, Byte), Integer), CType(CType(117, Byte), Integer), CType(CType(166, Byte), Integer))
        Me.wPnlHeader.Controls.Add(Me.wLblHeaderCenter)
        Me.wPnlHeader.Controls.Add(Me.wLblHeaderRight)
        Me.wPnlHeader.Dock = System.Windows.Forms.DockStyle.Top
        Me.wPnlHeader.Location = New System.Drawing.Point(0, 0)
        Me.wPnlHeader.Name = "wPnlHeader"
        Me.wPnlHeader.Size = New System.Drawing.Size(640, 30)
        '
        'wLblHeaderCenter
        '
        Me.wLblHeaderCenter.Dock = System.Windows.Forms.DockStyle.Fill
        Me.wLblHeaderCenter.Font = New System.Drawing.Font("Tahoma", 16.0!, System.Drawing.FontStyle.Bold)
        Me.wLblHeaderCenter.ForeColor = System.Drawing.Color.White
        Me.wLblHeaderCenter.Location = New System.Drawing.Point(0, 0)
        Me.wLblHeaderCenter.Name = "wLblHeaderCenter"
        Me.wLblHeaderCenter.Size = New System.Drawing.Size(560, 30)
        Me.wLblHeaderCenter.Text = "BRIGHT-Net"
        '
        'wLblHeaderRight
        '
        Me.wLblHeaderRight.Dock = System.Windows.Forms.DockStyle.Right
        Me.wLblHeaderRight.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.wLblHeaderRight.ForeColor = System.Drawing.Color.White
        Me.wLblHeaderRight.Location = New System.Drawing.Point(560, 0)
        Me.wLblHeaderRight.Name = "wLblHeaderRight"
        Me.wLblHeaderRight.Size = New System.Drawing.Size(80, 30)
        Me.wLblHeaderRight.Text = "vX.X.X"
        Me.wLblHeaderRight.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'wPnlFooter
        '
        Me.wPnlFooter.BackColor = System.Drawing.Color.FromArgb(CType(CType(62, Byte), Integer), CType(CType(117, Byte), Integer), CType(CType(166, Byte), Integer))
        Me.wPnlFooter.Controls.Add(Me.wBtnCancel)
        Me.wPnlFooter.Controls.Add(Me.wBtnClose)
        Me.wPnlFooter.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.wPnlFooter.Location = New System.Drawing.Point(0, 450)
        Me.wPnlFooter.Name = "wPnlFooter"
        Me.wPnlFooter.Size = New System.Drawing.Size(640, 30)
        '
        'wBtnCancel
        '
        Me.wBtnCancel.Dock = System.Windows.Forms.DockStyle.Left
        Me.wBtnCancel.Location = New System.Drawing.Point(0, 0)
        Me.wBtnCancel.Name = "wBtnCancel"
        Me.wBtnCancel.Size = New System.Drawing.Size(100, 30)
        Me.wBtnCancel.TabIndex = 1
        Me.wBtnCancel.Text = "$Cancel"
        '
        'wBtnClose
        '
        Me.wBtnClose.Dock = System.Windows.Forms.DockStyle.Right
        Me.wBtnClose.Location = New System.Drawing.Point(540, 0)
        Me.wBtnClose.Name = "wBtnClose"
        Me.wBtnClose.Size = New System.Drawing.Size(100, 30)
        Me.wBtnClose.TabIndex = 0
        Me.wBtnClose.Text = "$Close"
        Me.wBtnClose.Visible = False
        '
        'wPnlHeaderSpace
        '
        Me.wPnlHeaderSpace.BackColor = System.Drawing.Color.White
        Me.wPnlHeaderSpace.Dock = System.Windows.Forms.DockStyle.Top
        Me.wPnlHeaderSpace.Location = New System.Drawing.Point(0, 30)
        Me.wPnlHeaderSpace.Name = "wPnlHeaderSpace"
        Me.wPnlHeaderSpace.Size = New System.Drawing.Size(640, 10)
        '
        'wPnlFooterSpace
        '
        Me.wPnlFooterSpace.BackColor = System.Drawing.Color.White
        Me.wPnlFooterSpace.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.wPnlFooterSpace.Location = New System.Drawing.Point(0, 440)
        Me.wPnlFooterSpace.Name = "wPnlFooterSpace"
        Me.wPnlFooterSpace.Size = New System.Drawing.Size(640, 10)
        '
        'wPnlContent
        '
        Me.wPnlContent.AutoScroll = True
        Me.wPnlContent.BackColor = System.Drawing.Color.White
        Me.wPnlContent.Dock = System.Windows.Forms.DockStyle.Fill
        Me.wPnlContent.Location = New System.Drawing.Point(0, 40)
        Me.wPnlContent.Name = "wPnlContent"
        Me.wPnlContent.Size = New System.Drawing.Size(640, 400)
        '
        'General
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(640, 480)
        Me.ControlBox = False
        Me.Controls.Add(Me.wPnlContent)
        Me.Controls.Add(Me.wPnlFooterSpace)
        Me.Controls.Add(Me.wPnlFooter)
        Me.Controls.Add(Me.wPnlHeaderSpace)
        Me.Controls.Add(Me.wPnlHeader)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "General"
        Me.Text = "Communication"
        Me.TopMost = True
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.wPnlHeader.ResumeLayout(False)
        Me.wPnlFooter.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents wPnlHeader As System.Windows.Forms.Panel
    Friend WithEvents wPnlFooter As System.Windows.Forms.Panel
    Friend WithEvents wPnlHeaderSpace As System.Windows.Forms.Panel
    Friend WithEvents wPnlFooterSpace As System.Windows.Forms.Panel
    Friend WithEvents wLblHeaderCenter As System.Windows.Forms.Label
    Friend WithEvents wLblHeaderRight As System.Windows.Forms.Label
    Friend WithEvents wBtnClose As System.Windows.Forms.Button
    Public WithEvents wPnlContent As System.Windows.Forms.Panel
    Friend WithEvents wBtnCancel As System.Windows.Forms.Button
End Class
End Namespace
