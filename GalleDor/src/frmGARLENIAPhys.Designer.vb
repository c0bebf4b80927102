Partial Class frmGARLENIAPhys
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
    Friend WithEvents tabMSDS As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents rtfGARLENIA As System.Windows.Forms.RichTextBox
    Friend WithEvents rtfMethane As System.Windows.Forms.RichTextBox
    Friend WithEvents rtfEthane As System.Windows.Forms.RichTextBox

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmGARLENIAPhys))
        Me.tabMSDS = New System.Windows.Forms.TabControl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.rtfGARLENIA = New System.Windows.Forms.RichTextBox
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.rtfMethane = New System.Windows.Forms.RichTextBox
        Me.TabPage3 = New System.Windows.Forms.TabPage
        Me.rtfEthane = New System.Windows.Forms.RichTextBox
        Me.tabMSDS.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.SuspendLayout()
        '
        'tabMSDS
        '
        Me.tabMSDS.Controls.Add(Me.TabPage1)
        Me.tabMSDS.Controls.Add(Me.TabPage2)
        Me.tabMSDS.Controls.Add(Me.TabPage3)
        Me.tabMSDS.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tabMSDS.Location = New System.Drawing.Point(0, 0)
        Me.tabMSDS.Name = "tabMSDS"
        Me.tabMSDS.SelectedIndex = 0
        Me.tabMSDS.Size = New System.Drawing.Size(792, 566)
        Me.tabMSDS.TabIndex = 3
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.rtfGARLENIA)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Size = New System.Drawing.Size(784, 540)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "GARLENIA"
        '
        'rtfGARLENIA
        '
        Me.rtfGARLENIA.AcceptsTab = True
        Me.rtfGARLENIA.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.rtfGARLENIA.DetectUrls = False
        Me.rtfGARLENIA.Dock = System.Windows.Forms.DockStyle.Fill
        Me.rtfGARLENIA.Location = New System.Drawing.Point(0, 0)
        Me.rtfGARLENIA.Name = "rtfGARLENIA"
        Me.rtfGARLENIA.ReadOnly = True
        Me.rtfGARLENIA.Size = New System.Drawing.Size(784, 540)
        Me.rtfGARLENIA.TabIndex = 1
        Me.rtfGARLENIA.Text = "GARLENIA MSDS"
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.rtfMethane)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Size = New System.Drawing.Size(784, 540)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Methane"
        '
        'rtfMethane
        '
        Me.rtfMethane.AcceptsTab = True
        Me.rtfMethane.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.rtfMethane.DetectUrls = False
        Me.rtfMethane.Dock = System.Windows.Forms.DockStyle.Fill
        Me.rtfMethane.Location = New System.Drawing.Point(0, 0)
        Me.rtfMethane.Name = "rtfMethane"
        Me.rtfMethane.ReadOnly = True
        Me.rtfMethane.Size = New System.Drawing.Size(784, 540)
        Me.rtfMethane.TabIndex = 2
        Me.rtfMethane.Text = "Methane MSDS"
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.rtfEthane)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(784, 540)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Ethane"
        '
        'rtfEthane
        '
        Me.rtfEthane.AcceptsTab = True
        Me.rtfEthane.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.rtfEthane.DetectUrls = False
        Me.rtfEthane.Dock = System.Windows.Forms.DockStyle.Fill
        Me.rtfEthane.Location = New System.Drawing.Point(0, 0)
        Me.rtfEthane.Name = "rtfEthane"
        Me.rtfEthane.ReadOnly = True
        Me.rtfEthane.Size = New System.Drawing.Size(784, 540)
        Me.rtfEthane.TabIndex = 3
        Me.rtfEthane.Text = "Ethane MSDS"
        '
        'frmGARLENIAPhys
        '
        Me.AutoScale = False
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(792, 566)
        Me.Controls.Add(Me.tabMSDS)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimizeBox = False
        Me.Name = "frmGARLENIAPhys"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "GARLENIA Physical Properties"
        Me.tabMSDS.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage3.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
