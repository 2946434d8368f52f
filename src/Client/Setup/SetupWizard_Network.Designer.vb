Namespace Client.Setup
Partial Class SetupWizard_Network
    Inherits BelsaVio.WizardFramework.BaseInteriorStep

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents rbIE As System.Windows.Forms.RadioButton
    Friend WithEvents btnieSettings As System.Windows.Forms.Button
    Friend WithEvents rbDirect As System.Windows.Forms.RadioButton
    Friend WithEvents gbProxy As System.Windows.Forms.GroupBox
    Friend WithEvents lblProxy As System.Windows.Forms.Label
    Friend WithEvents txtProxy As System.Windows.Forms.TextBox
    Friend WithEvents lblPort As System.Windows.Forms.Label
    Friend WithEvents txtUser As System.Windows.Forms.TextBox
    Friend WithEvents lblUser As System.Windows.Forms.Label
    Friend WithEvents txtPassword As System.Windows.Forms.TextBox
    Friend WithEvents lblPassword As System.Windows.Forms.Label
    Friend WithEvents lblBlurb As System.Windows.Forms.Label
    Friend WithEvents rbManual As System.Windows.Forms.RadioButton
    Friend WithEvents txtPort As System.Windows.Forms.TextBox
    Friend WithEvents chkAuthentication As System.Windows.Forms.CheckBox
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer. 
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.rbIE = New System.Windows.Forms.RadioButton
        Me.lblBlurb = New System.Windows.Forms.Label
        Me.btnieSettings = New System.Windows.Forms.Button
        Me.rbDirect = New System.Windows.Forms.RadioButton
        Me.rbManual = New System.Windows.Forms.RadioButton
        Me.gbProxy = New System.Windows.Forms.GroupBox
        Me.chkAuthentication = New System.Windows.Forms.CheckBox
        Me.txtPassword = New System.Windows.Forms.TextBox
        Me.lblPassword = New System.Windows.Forms.Label
        Me.txtUser = New System.Windows.Forms.TextBox
        Me.lblUser = New System.Windows.Forms.Label
        Me.txtPort = New System.Windows.Forms.TextBox
        Me.lblPort = New System.Windows.Forms.Label
        Me.txtProxy = New System.Windows.Forms.TextBox
        Me.lblProxy = New System.Windows.Forms.Label
        Me.gbProxy.SuspendLayout()
        Me.SuspendLayout()
        '
        'Description
        '
        Me.Description.Name = "Description"
        '
        'rbIE
        '
        Me.rbIE.Checked = True
        Me.rbIE.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbIE.Location = New System.Drawing.Point(40, 40)
        Me.rbIE.Name = "rbIE"
        Me.rbIE.Size = New System.Drawing.Size(296, 29)
        Me.rbIE.TabIndex = 9
        Me.rbIE.TabStop = True
        Me.rbIE.Text = "Use the same connection settings as Internet Explorer (recommended)"
        '
        'lblBlurb
        '
        Me.lblBlurb.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblBlurb.Location = New System.Drawing.Point(40, 0)
        Me.lblBlurb.Name = "lblBlurb"
        Me.lblBlurb.Size = New System.Drawing.Size(384, 40)
        Me.lblBlurb.TabIndex = 10
        Me.lblBlurb.Text = "BelsaVio requires an internet connection to work. Please select a method for " & _
        "BelsaVio to use to connect to the internet from the options below."
        '
        'btnieSettings
        '
        Me.btnieSettings.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnieSettings.Location = New System.Drawing.Point(336, 40)
        Me.btnieSettings.Name = "btnieSettings"
        Me.btnieSettings.TabIndex = 13
        Me.btnieSettings.Text = "Configure"
        '
        'rbDirect
        '
        Me.rbDirect.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbDirect.Location = New System.Drawing.Point(40, 72)
        Me.rbDirect.Name = "rbDirect"
        Me.rbDirect.Size = New System.Drawing.Size(320, 16)
        Me.rbDirect.TabIndex = 14
        Me.rbDirect.Text = "This computer has a direct connection to the internet"
        '
        'rbManual
        '
        Me.rbManual.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbManual.Location = New System.Drawing.Point(40, 88)
        Me.rbManual.Name = "rbManual"
        Me.rbManual.Size = New System.Drawing.Size(392, 32)
        Me.rbManual.TabIndex = 15
        Me.rbManual.Text = "Manually configure my connection. (Please note, you will also need to have Intern" & _
        "et Explorer configured to use the same proxy as BelsaVio.)"
        '
        'gbProxy
        '
        Me.gbProxy.Controls.Add(Me.chkAuthentication)
        Me.gbProxy.Controls.Add(Me.txtPassword)
        Me.gbProxy.Controls.Add(Me.lblPassword)
        Me.gbProxy.Controls.Add(Me.txtUser)
        Me.gbProxy.Controls.Add(Me.lblUser)
        Me.gbProxy.Controls.Add(Me.txtPort)
        Me.gbProxy.Controls.Add(Me.lblPort)
        Me.gbProxy.Controls.Add(Me.txtProxy)
        Me.gbProxy.Controls.Add(Me.lblProxy)
        Me.gbProxy.Enabled = False
        Me.gbProxy.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.gbProxy.Location = New System.Drawing.Point(40, 128)
        Me.gbProxy.Name = "gbProxy"
        Me.gbProxy.Size = New System.Drawing.Size(392, 104)
        Me.gbProxy.TabIndex = 16
        Me.gbProxy.TabStop = False
        Me.gbProxy.Text = "Proxy Settings"
        '
        'chkAuthentication
        '
        Me.chkAuthentication.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkAuthentication.Location = New System.Drawing.Point(8, 40)
        Me.chkAuthentication.Name = "chkAuthentication"
        Me.chkAuthentication.Size = New System.Drawing.Size(224, 24)
        Me.chkAuthentication.TabIndex = 9
        Me.chkAuthentication.Text = "My Proxy server requires authentication"
        '
        'txtPassword
        '
        Me.txtPassword.Enabled = False
        Me.txtPassword.Location = New System.Drawing.Point(256, 70)
        Me.txtPassword.Name = "txtPassword"
        Me.txtPassword.Size = New System.Drawing.Size(128, 20)
        Me.txtPassword.TabIndex = 8
        Me.txtPassword.Text = ""
        '
        'lblPassword
        '
        Me.lblPassword.Enabled = False
        Me.lblPassword.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblPassword.Location = New System.Drawing.Point(192, 72)
        Me.lblPassword.Name = "lblPassword"
        Me.lblPassword.Size = New System.Drawing.Size(80, 16)
        Me.lblPassword.TabIndex = 7
        Me.lblPassword.Text = "Password:"
        '
        'txtUser
        '
        Me.txtUser.Enabled = False
        Me.txtUser.Location = New System.Drawing.Point(48, 70)
        Me.txtUser.Name = "txtUser"
        Me.txtUser.Size = New System.Drawing.Size(112, 20)
        Me.txtUser.TabIndex = 6
        Me.txtUser.Text = ""
        '
        'lblUser
        '
        Me.lblUser.Enabled = False
        Me.lblUser.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblUser.Location = New System.Drawing.Point(8, 72)
        Me.lblUser.Name = "lblUser"
        Me.lblUser.Size = New System.Drawing.Size(56, 16)
        Me.lblUser.TabIndex = 5
        Me.lblUser.Text = "User:"
        '
        'txtPort
        '
        Me.txtPort.Enabled = False
        Me.txtPort.Location = New System.Drawing.Point(328, 14)
        Me.txtPort.Name = "txtPort"
        Me.txtPort.Size = New System.Drawing.Size(56, 20)
        Me.txtPort.TabIndex = 3
        Me.txtPort.Text = ""
        '
        'lblPort
        '
        Me.lblPort.Enabled = False
        Me.lblPort.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblPort.Location = New System.Drawing.Point(296, 16)
        Me.lblPort.Name = "lblPort"
        Me.lblPort.Size = New System.Drawing.Size(32, 16)
        Me.lblPort.TabIndex = 2
        Me.lblPort.Text = "Port:"
        '
        'txtProxy
        '
        Me.txtProxy.Enabled = False
        Me.txtProxy.Location = New System.Drawing.Point(48, 14)
        Me.txtProxy.Name = "txtProxy"
        Me.txtProxy.Size = New System.Drawing.Size(216, 20)
        Me.txtProxy.TabIndex = 1
        Me.txtProxy.Text = ""
        '
        'lblProxy
        '
        Me.lblProxy.Enabled = False
        Me.lblProxy.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblProxy.Location = New System.Drawing.Point(8, 16)
        Me.lblProxy.Name = "lblProxy"
        Me.lblProxy.Size = New System.Drawing.Size(40, 16)
        Me.lblProxy.TabIndex = 0
        Me.lblProxy.Text = "Proxy:"
        '
        'SetupWizard_Network
        '
        Me.Controls.Add(Me.btnieSettings)
        Me.Controls.Add(Me.rbIE)
        Me.Controls.Add(Me.lblBlurb)
        Me.Controls.Add(Me.rbManual)
        Me.Controls.Add(Me.rbDirect)
        Me.Controls.Add(Me.gbProxy)
        Me.Name = "SetupWizard_Network"
        Me.Controls.SetChildIndex(Me.gbProxy, 0)
        Me.Controls.SetChildIndex(Me.rbDirect, 0)
        Me.Controls.SetChildIndex(Me.rbManual, 0)
        Me.Controls.SetChildIndex(Me.Description, 0)
        Me.Controls.SetChildIndex(Me.lblBlurb, 0)
        Me.Controls.SetChildIndex(Me.rbIE, 0)
        Me.Controls.SetChildIndex(Me.btnieSettings, 0)
        Me.gbProxy.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
