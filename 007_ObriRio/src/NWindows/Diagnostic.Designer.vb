Namespace NWindows
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Diagnostic
    Inherits ObriRio.NWindows.General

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Diagnostic))
        Me.wStaInitialize = New ObriRio.NControls.State
        Me.wStaCradle = New ObriRio.NControls.State
        Me.wStaWifi = New ObriRio.NControls.State
        Me.wStaBluetooth = New ObriRio.NControls.State
        Me.wStaDialup = New ObriRio.NControls.State
        Me.wStaInternet = New ObriRio.NControls.State
        Me.wStaNetwork = New ObriRio.NControls.State
        Me.wStaServer = New ObriRio.NControls.State
        Me.wStaService = New ObriRio.NControls.State
        Me.wStaFinalize = New ObriRio.NControls.State
        Me.wPnlContent.SuspendLayout()
        Me.SuspendLayout()
        '
        'wPnlContent
        '
        Me.wPnlContent.Controls.Add(Me.wStaFinalize)
        Me.wPnlContent.Controls.Add(Me.wStaService)
        Me.wPnlContent.Controls.Add(Me.wStaServer)
        Me.wPnlContent.Controls.Add(Me.wStaNetwork)
        Me.wPnlContent.Controls.Add(Me.wStaInternet)
        Me.wPnlContent.Controls.Add(Me.wStaDialup)
        Me.wPnlContent.Controls.Add(Me.wStaBluetooth)
        Me.wPnlContent.Controls.Add(Me.wStaWifi)
        Me.wPnlContent.Controls.Add(Me.wStaCradle)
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
        Me.wStaInitialize.TabIndex = 12
        '
        'wStaCradle
        '
        Me.wStaCradle.BackColor = System.Drawing.Color.White
        Me.wStaCradle.Dock = System.Windows.Forms.DockStyle.Top
        Me.wStaCradle.Location = New System.Drawing.Point(0, 25)
        Me.wStaCradle.Name = "wStaCradle"
        Me.wStaCradle.pMarginLeft = 0
        Me.wStaCradle.pState = ObriRio.NEnums.EState.OPEN
        Me.wStaCradle.pTitle = "$Test 'cradle'.."
        Me.wStaCradle.Size = New System.Drawing.Size(640, 25)
        Me.wStaCradle.TabIndex = 8
        '
        'wStaWifi
        '
        Me.wStaWifi.BackColor = System.Drawing.Color.White
        Me.wStaWifi.Dock = System.Windows.Forms.DockStyle.Top
        Me.wStaWifi.Location = New System.Drawing.Point(0, 50)
        Me.wStaWifi.Name = "wStaWifi"
        Me.wStaWifi.pMarginLeft = 0
        Me.wStaWifi.pState = ObriRio.NEnums.EState.OPEN
        Me.wStaWifi.pTitle = "$Test 'wifi'.."
        Me.wStaWifi.Size = New System.Drawing.Size(640, 25)
        Me.wStaWifi.TabIndex = 10
        '
        'wStaBluetooth
        '
        Me.wStaBluetooth.BackColor = System.Drawing.Color.White
        Me.wStaBluetooth.Dock = System.Windows.Forms.DockStyle.Top
        Me.wStaBluetooth.Location = New System.Drawing.Point(0, 75)
        Me.wStaBluetooth.Name = "wStaBluetooth"
        Me.wStaBluetooth.pMarginLeft = 0
        Me.wStaBluetooth.pState = ObriRio.NEnums.EState.OPEN
        Me.wStaBluetooth.pTitle = "$Test 'bluetooth'.."
        Me.wStaBluetooth.Size = New System.Drawing.Size(640, 25)
        Me.wStaBluetooth.TabIndex = 4
        '
        'wStaDialup
        '
        Me.wStaDialup.BackColor = System.Drawing.Color.White
        Me.wStaDialup.Dock = System.Windows.Forms.DockStyle.Top
        Me.wStaDialup.Location = New System.Drawing.Point(0, 100)
        Me.wStaDialup.Name = "wStaDialup"
        Me.wStaDialup.pMarginLeft = 0
        Me.wStaDialup.pState = ObriRio.NEnums.EState.OPEN
        Me.wStaDialup.pTitle = "$Test 'dialup'.."
        Me.wStaDialup.Size = New System.Drawing.Size(640, 25)
        Me.wStaDialup.TabIndex = 5
        '
        'wStaInternet
        '
        Me.wStaInternet.BackColor = System.Drawing.Color.White
        Me.wStaInternet.Dock = System.Windows.Forms.DockStyle.Top
        Me.wStaInternet.Location = New System.Drawing.Point(0, 125)
        Me.wStaInternet.Name = "wStaInternet"
        Me.wStaInternet.pMarginLeft = 0
        Me.wStaInternet.pState = ObriRio.NEnums.EState.OPEN
        Me.wStaInternet.pTitle = "$Test 'internet'.."
        Me.wStaInternet.Size = New System.Drawing.Size(640, 25)
        Me.wStaInternet.TabIndex = 6
        '
        'wStaNetwork
        '
        Me.wStaNetwork.BackColor = System.Drawing.Color.White
        Me.wStaNetwork.Dock = System.Windows.Forms.DockStyle.Top
        Me.wStaNetwork.Location = New System.Drawing.Point(0, 150)
        Me.wStaNetwork.Name = "wStaNetwork"
        Me.wStaNetwork.pMarginLeft = 0
        Me.wStaNetwork.pState = ObriRio.NEnums.EState.OPEN
        Me.wStaNetwork.pTitle = "$Test 'network'.."
        Me.wStaNetwork.Size = New System.Drawing.Size(640, 25)
        Me.wStaNetwork.TabIndex = 7
        '
        'wStaServer
        '
        Me.wStaServer.BackColor = System.Drawing.Color.White
        Me.wStaServer.Dock = System.Windows.Forms.DockStyle.Top
        Me.wStaServer.Location = New System.Drawing.Point(0, 175)
        Me.wStaServer.Name = "wStaServer"
        Me.wStaServer.pMarginLeft = 0
        Me.wStaServer.pState = ObriRio.NEnums.EState.OPEN
        Me.wStaServer.pTitle = "$Test 'server'.."
        Me.wStaServer.Size = New System.Drawing.Size(640, 25)
        Me.wStaServer.TabIndex = 9
        '
        'wStaService
        '
        Me.wStaService.BackColor = System.Drawing.Color.White
        Me.wStaService.Dock = System.Windows.Forms.DockStyle.Top
        Me.wStaService.Location = New System.Drawing.Point(0, 200)
        Me.wStaService.Name = "wStaService"
        Me.wStaService.pMarginLeft = 0
        Me.wStaService.pState = ObriRio.NEnums.EState.OPEN
        Me.wStaService.pTitle = "$Test 'service'.."
        Me.wStaService.Size = New System.Drawing.Size(640, 25)
        Me.wStaService.TabIndex = 11
        '
        'wStaFinalize
        '
        Me.wStaFinalize.BackColor = System.Drawing.Color.White
        Me.wStaFinalize.Dock = System.Windows.Forms.DockStyle.Top
        Me.wStaFinalize.Location = New System.Drawing.Point(0, 225)
        Me.wStaFinalize.Name = "wStaFinalize"
        Me.wStaFinalize.pMarginLeft = 0
        Me.wStaFinalize.pState = ObriRio.NEnums.EState.OPEN
        Me.wStaFinalize.pTitle = "$Finalizing.."
        Me.wStaFinalize.Size = New System.Drawing.Size(640, 25)
        Me.wStaFinalize.TabIndex = 13
        '
        'Diagnostic
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(640, 480)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(0, 0)
        Me.Name = "Diagnostic"
        Me.wPnlContent.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents wStaFinalize As ObriRio.NControls.State
    Friend WithEvents wStaService As ObriRio.NControls.State
    Friend WithEvents wStaServer As ObriRio.NControls.State
    Friend WithEvents wStaNetwork As ObriRio.NControls.State
    Friend WithEvents wStaInternet As ObriRio.NControls.State
    Friend WithEvents wStaDialup As ObriRio.NControls.State
    Friend WithEvents wStaBluetooth As ObriRio.NControls.State
    Friend WithEvents wStaWifi As ObriRio.NControls.State
    Friend WithEvents wStaCradle As ObriRio.NControls.State
    Friend WithEvents wStaInitialize As ObriRio.NControls.State
End Class
End Namespace
