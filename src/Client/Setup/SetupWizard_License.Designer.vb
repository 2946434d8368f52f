Namespace Client.Setup
Partial Class SetupWizard_License

	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer

	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.  
	'Do not modify it using the code editor.
	Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing Then
			If Not (components Is Nothing) Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(disposing)
	End Sub

	Friend WithEvents txtAgreement As System.Windows.Forms.TextBox
	Friend WithEvents rbAccept As System.Windows.Forms.RadioButton
	Friend WithEvents rbDoNotAccept As System.Windows.Forms.RadioButton
	Friend WithEvents lblPlease As System.Windows.Forms.Label
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.lblPlease = New System.Windows.Forms.Label
		Me.txtAgreement = New System.Windows.Forms.TextBox
		Me.rbAccept = New System.Windows.Forms.RadioButton
		Me.rbDoNotAccept = New System.Windows.Forms.RadioButton
		Me.SuspendLayout()
		'
		'Description
		'
		Me.Description.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.Description.Name = "Description"
		'
		'lblPlease
		'
		Me.lblPlease.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.lblPlease.Location = New System.Drawing.Point(40, 8)
		Me.lblPlease.Name = "lblPlease"
		Me.lblPlease.Size = New System.Drawing.Size(392, 32)
		Me.lblPlease.TabIndex = 1
		Me.lblPlease.Text = "Please read the following License Agreement. You must accept the terms of this ag" & _
		"reement before continuing with the installation."
		'
		'txtAgreement
		'
		Me.txtAgreement.BackColor = System.Drawing.SystemColors.Control
		Me.txtAgreement.Location = New System.Drawing.Point(40, 40)
		Me.txtAgreement.Multiline = True
		Me.txtAgreement.Name = "txtAgreement"
		Me.txtAgreement.ReadOnly = True
		Me.txtAgreement.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
		Me.txtAgreement.Size = New System.Drawing.Size(392, 136)
		Me.txtAgreement.TabIndex = 2
		Me.txtAgreement.Text = "Please be nice."
		'
		'rbAccept
		'
		Me.rbAccept.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.rbAccept.Location = New System.Drawing.Point(40, 184)
		Me.rbAccept.Name = "rbAccept"
		Me.rbAccept.Size = New System.Drawing.Size(200, 24)
		Me.rbAccept.TabIndex = 3
		Me.rbAccept.Text = "I accept the agreement"
		'
		'rbDoNotAccept
		'
		Me.rbDoNotAccept.Checked = True
		Me.rbDoNotAccept.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.rbDoNotAccept.Location = New System.Drawing.Point(40, 208)
		Me.rbDoNotAccept.Name = "rbDoNotAccept"
		Me.rbDoNotAccept.Size = New System.Drawing.Size(200, 24)
		Me.rbDoNotAccept.TabIndex = 4
		Me.rbDoNotAccept.TabStop = True
		Me.rbDoNotAccept.Text = "I do not accept the agreement"
		'
		'SetupWizard_License
		'
		Me.Controls.Add(Me.rbDoNotAccept)
		Me.Controls.Add(Me.rbAccept)
		Me.Controls.Add(Me.txtAgreement)
		Me.Controls.Add(Me.lblPlease)
		Me.Name = "SetupWizard_License"
		Me.Controls.SetChildIndex(Me.lblPlease, 0)
		Me.Controls.SetChildIndex(Me.txtAgreement, 0)
		Me.Controls.SetChildIndex(Me.rbAccept, 0)
		Me.Controls.SetChildIndex(Me.rbDoNotAccept, 0)
		Me.Controls.SetChildIndex(Me.Description, 0)
		Me.ResumeLayout(False)

	End Sub

End Class
End Namespace
