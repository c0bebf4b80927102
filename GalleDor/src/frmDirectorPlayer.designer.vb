Partial Class frmDirectorPlayer
    Inherits System.Windows.Forms.Form

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents AxShockwaveCtl1 As AxDIRECTORSHOCKWAVELib.AxShockwaveCtl
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmDirectorPlayer))
        Me.AxShockwaveCtl1 = New AxDIRECTORSHOCKWAVELib.AxShockwaveCtl
        Me.MainMenu1 = New System.Windows.Forms.MainMenu
        CType(Me.AxShockwaveCtl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'AxShockwaveCtl1
        '
        Me.AxShockwaveCtl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.AxShockwaveCtl1.Enabled = True
        Me.AxShockwaveCtl1.Location = New System.Drawing.Point(0, 0)
        Me.AxShockwaveCtl1.Name = "AxShockwaveCtl1"
        Me.AxShockwaveCtl1.OcxState = CType(resources.GetObject("AxShockwaveCtl1.OcxState"), System.Windows.Forms.AxHost.State)
        Me.AxShockwaveCtl1.Size = New System.Drawing.Size(1001, 695)
        Me.AxShockwaveCtl1.TabIndex = 0
        '
        'frmDirectorPlayer
        '
        Me.AutoScale = False
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(1001, 695)
        Me.Controls.Add(Me.AxShockwaveCtl1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(1011, 731)
        Me.MinimizeBox = False
        Me.Name = "frmDirectorPlayer"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Director Player"
        Me.TopMost = True
        CType(Me.AxShockwaveCtl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
