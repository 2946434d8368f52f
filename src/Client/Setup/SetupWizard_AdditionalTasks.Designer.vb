Namespace Client.Setup
Partial Public Class SetupWizard_AdditionalTasks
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

    Friend WithEvents lblPleaseSelect As System.Windows.Forms.Label
    Friend WithEvents chkCreateDesktopIcon As System.Windows.Forms.CheckBox
    Friend WithEvents chkCreateQuickLaunch As System.Windows.Forms.CheckBox
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.lblPleaseSelect = New System.Windows.Forms.Label
        Me.chkCreateDesktopIcon = New System.Windows.Forms.CheckBox
        Me.chkCreateQuickLaunch = New System.Windows.Forms.CheckBox
        Me.SuspendLayout()
        '
        'Description
        '
        Me.Description.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Description.Name = "Description"
        Me.Description.Size = New System.Drawing.Size(456, 56)
        '
        'lblPleaseSelect
        '
        Me.lblPleaseSelect.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblPleaseSelect.Location = New System.Drawing.Point(40, 16)
        Me.lblPleaseSelect.Name = "lblPleaseSelect"
        Me.lblPleaseSelect.Size = New System.Drawing.Size(392, 32)
        Me.lblPleaseSelect.TabIndex = 1
        Me.lblPleaseSelect.Text = "Please select the additional tasks you would like this wizard to perform, and the" & _
        "n click Next."
        '
        'chkCreateDesktopIcon
        '
        Me.chkCreateDesktopIcon.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkCreateDesktopIcon.Location = New System.Drawing.Point(40, 72)
        Me.chkCreateDesktopIcon.Name = "chkCreateDesktopIcon"
        Me.chkCreateDesktopIcon.Size = New System.Drawing.Size(272, 24)
        Me.chkCreateDesktopIcon.TabIndex = 2
        Me.chkCreateDesktopIcon.Text = "Create a shortcut on the desktop"
        '
        'chkCreateQuickLaunch
        '
        Me.chkCreateQuickLaunch.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkCreateQuickLaunch.Location = New System.Drawing.Point(40, 96)
        Me.chkCreateQuickLaunch.Name = "chkCreateQuickLaunch"
        Me.chkCreateQuickLaunch.Size = New System.Drawing.Size(264, 24)
        Me.chkCreateQuickLaunch.TabIndex = 3
        Me.chkCreateQuickLaunch.Text = "Create a Quick Launch icon"
        '
        'SetupWizard_AdditionalTasks
        '
        Me.Controls.Add(Me.chkCreateQuickLaunch)
        Me.Controls.Add(Me.chkCreateDesktopIcon)
        Me.Controls.Add(Me.lblPleaseSelect)
        Me.Name = "SetupWizard_AdditionalTasks"
        Me.Controls.SetChildIndex(Me.lblPleaseSelect, 0)
        Me.Controls.SetChildIndex(Me.chkCreateDesktopIcon, 0)
        Me.Controls.SetChildIndex(Me.chkCreateQuickLaunch, 0)
        Me.Controls.SetChildIndex(Me.Description, 0)
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
