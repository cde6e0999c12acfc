Namespace NWindows
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Exchange
    Inherits Global.ObriRio.NWindows.General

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Exchange))
        Me.wStaInitialize = New ObriRio.NControls.State
        Me.wStaFinalize = New ObriRio.NControls.State
        Me.wStaDownload = New ObriRio.NControls.State
        Me.wStaWait = New ObriRio.NControls.State
        Me.wStaUpload = New ObriRio.NControls.State
        Me.wStaBackup = New ObriRio.NControls.State
        Me.wStaConnect = New ObriRio.NControls.State
        Me.wPnlContent.SuspendLayout()
        Me.SuspendLayout()
        '
        'wPnlContent
        '
        Me.wPnlContent.Controls.Add(Me.wStaFinalize)
        Me.wPnlContent.Controls.Add(Me.wStaDownload)
        Me.wPnlContent.Controls.Add(Me.wStaWait)
        Me.wPnlContent.Controls.Add(Me.wStaUpload)
        Me.wPnlContent.Controls.Add(Me.wStaBackup)
        Me.wPnlContent.Controls.Add(Me.wStaConnect)
        Me.wPnlContent.Controls.Add(Me.wStaInitialize)
        Me.wPnlContent.Size = New System.Drawing.Size(640, 400)
        '
        'wStaInitialize
        '
        Me.wStaInitialize.BackColor = System.Drawing.Color.White
        Me.wStaInitialize.Dock = System.Windows.Forms.DockStyle.Top
        Me.wStaInitialize.Location = New System.Drawing.Point(0, 0)
        Me.wStaInitialize.Name = "wStaInitialize"
        Me.wStaInitialize.pMarginLeft = 0
        Me.wStaInitialize.pState = ObriRio.NEnums.EState.OPEN
        Me.wStaInitialize.pTitle = "$Initializing.."
        Me.wStaInitialize.Size = New System.Drawing.Size(640, 25)
        Me.wStaInitialize.TabIndex = 8
        '
        'wStaFinalize
        '
        Me.wStaFinalize.BackColor = System.Drawing.Color.White
        Me.wStaFinalize.Dock = System.Windows.Forms.DockStyle.Top
        Me.wStaFinalize.Location = New System.Drawing.Point(0, 150)
        Me.wStaFinalize.Name = "wStaFinalize"
        Me.wStaFinalize.pMarginLeft = 0
        Me.wStaFinalize.pState = ObriRio.NEnums.EState.OPEN
        Me.wStaFinalize.pTitle = "$Finalizing.."
        Me.wStaFinalize.Size = New System.Drawing.Size(640, 25)
        Me.wStaFinalize.TabIndex = 15
        '
        'wStaDownload
        '
        Me.wStaDownload.BackColor = System.Drawing.Color.White
        Me.wStaDownload.Dock = System.Windows.Forms.DockStyle.Top
        Me.wStaDownload.Location = New System.Drawing.Point(0, 125)
        Me.wStaDownload.Name = "wStaDownload"
        Me.wStaDownload.pMarginLeft = 0
        Me.wStaDownload.pState = ObriRio.NEnums.EState.OPEN
        Me.wStaDownload.pTitle = "$Downloading files.."
        Me.wStaDownload.Size = New System.Drawing.Size(640, 25)
        Me.wStaDownload.TabIndex = 14
        '
        'wStaWait
        '
        Me.wStaWait.BackColor = System.Drawing.Color.White
        Me.wStaWait.Dock = System.Windows.Forms.DockStyle.Top
        Me.wStaWait.Location = New System.Drawing.Point(0, 100)
        Me.wStaWait.Name = "wStaWait"
        Me.wStaWait.pMarginLeft = 0
        Me.wStaWait.pState = ObriRio.NEnums.EState.OPEN
        Me.wStaWait.pTitle = "$Waiting for server.."
        Me.wStaWait.Size = New System.Drawing.Size(640, 25)
        Me.wStaWait.TabIndex = 13
        '
        'wStaUpload
        '
        Me.wStaUpload.BackColor = System.Drawing.Color.White
        Me.wStaUpload.Dock = System.Windows.Forms.DockStyle.Top
        Me.wStaUpload.Location = New System.Drawing.Point(0, 75)
        Me.wStaUpload.Name = "wStaUpload"
        Me.wStaUpload.pMarginLeft = 0
        Me.wStaUpload.pState = ObriRio.NEnums.EState.OPEN
        Me.wStaUpload.pTitle = "$Uploading files.."
        Me.wStaUpload.Size = New System.Drawing.Size(640, 25)
        Me.wStaUpload.TabIndex = 12
        '
        'wStaBackup
        '
        Me.wStaBackup.BackColor = System.Drawing.Color.White
        Me.wStaBackup.Dock = System.Windows.Forms.DockStyle.Top
        Me.wStaBackup.Location = New System.Drawing.Point(0, 50)
        Me.wStaBackup.Name = "wStaBackup"
        Me.wStaBackup.pMarginLeft = 0
        Me.wStaBackup.pState = ObriRio.NEnums.EState.OPEN
        Me.wStaBackup.pTitle = "$Creating backup of files.."
        Me.wStaBackup.Size = New System.Drawing.Size(640, 25)
        Me.wStaBackup.TabIndex = 11
        '
        'wStaConnect
        '
        Me.wStaConnect.BackColor = System.Drawing.Color.White
        Me.wStaConnect.Dock = System.Windows.Forms.DockStyle.Top
        Me.wStaConnect.Location = New System.Drawing.Point(0, 25)
        Me.wStaConnect.Name = "wStaConnect"
        Me.wStaConnect.pMarginLeft = 0
        Me.wStaConnect.pState = ObriRio.NEnums.EState.OPEN
        Me.wStaConnect.pTitle = "$Connecting to server.."
        Me.wStaConnect.Size = New System.Drawing.Size(640, 25)
        Me.wStaConnect.TabIndex = 16
        '
        'Exchange
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(640, 480)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(0, 0)
        Me.Name = "Exchange"
        Me.wPnlContent.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents wStaInitialize As ObriRio.NControls.State
    Friend WithEvents wStaFinalize As ObriRio.NControls.State
    Friend WithEvents wStaDownload As ObriRio.NControls.State
    Friend WithEvents wStaWait As ObriRio.NControls.State
    Friend WithEvents wStaUpload As ObriRio.NControls.State
    Friend WithEvents wStaBackup As ObriRio.NControls.State
    Friend WithEvents wStaConnect As ObriRio.NControls.State
End Class
End Namespace
