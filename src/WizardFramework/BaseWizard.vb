Imports System.ComponentModel

Namespace WizardFramework
''' <summary>
''' The wizard's window: a header, the panel that holds the current step, and Back, Next and Cancel.
''' On load it raises LoadSteps, where the steps are added, then shows the step named FirstStepName.
''' </summary>
Public Class BaseWizard
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Passed to the step's ShowStep so that it can tell an arrival by Next from one by Back.
    ''' </summary>
    Public Enum StepDirection
        Forward
        Backward
    End Enum

    ''' <summary>
    ''' Raised in OnLoad before the first ShowStep. Handlers must add every step that will be named,
    ''' FirstStepName included.
    ''' </summary>
    Public Event LoadSteps(ByVal sender As Object, ByVal e As System.EventArgs)

    Friend WithEvents wizardTop As System.Windows.Forms.Panel
    Friend WithEvents panelStep As System.Windows.Forms.Panel
    Friend WithEvents back As System.Windows.Forms.Button
    Friend WithEvents [next] As System.Windows.Forms.Button
    Friend WithEvents cancel As System.Windows.Forms.Button
    Private lblTitle, lblDescription As System.Windows.Forms.Label
    Private picLogo, sideBar, sideBarLogo As System.Windows.Forms.PictureBox

    Private _steps As New WizardStepDictionary
    Private _currentStep As BaseStep
    ''' <summary>
    ''' The designed bounds of panelStep, kept so that an interior step can get them back after an
    ''' exterior step has widened the panel.
    ''' </summary>
    Private _interiorBounds As Rectangle

    Public Property FirstStepName As String
    Public Property SideBarLogoVisible As Boolean
    Public Property TitleColour As Color = SystemColors.ControlText
    Public Property DescriptionColour As Color = SystemColors.ControlText

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        wizardTop = New System.Windows.Forms.Panel
        panelStep = New System.Windows.Forms.Panel
        back = New System.Windows.Forms.Button
        [next] = New System.Windows.Forms.Button
        cancel = New System.Windows.Forms.Button
        lblTitle = New System.Windows.Forms.Label
        lblDescription = New System.Windows.Forms.Label
        picLogo = New System.Windows.Forms.PictureBox
        sideBar = New System.Windows.Forms.PictureBox
        sideBarLogo = New System.Windows.Forms.PictureBox
        SuspendLayout()

        wizardTop.Bounds = New Rectangle(0, 0, 488, 66)
        lblTitle.Name = "lblTitle"
        lblTitle.Bounds = New Rectangle(16, 10, 400, 18)
        lblTitle.Font = New Font("Microsoft Sans Serif", 8.25!, FontStyle.Bold)
        lblDescription.Name = "lblDescription"
        lblDescription.Bounds = New Rectangle(32, 30, 392, 32)
        picLogo.Bounds = New Rectangle(432, 9, 48, 48)
        lblTitle.BackColor = Color.Transparent
        lblDescription.BackColor = Color.Transparent
        wizardTop.Controls.AddRange(New Control() {lblTitle, lblDescription, picLogo})

        sideBar.Bounds = New Rectangle(0, 0, 164, 315)
        sideBar.SizeMode = PictureBoxSizeMode.StretchImage
        sideBar.Visible = False
        sideBarLogo.Bounds = New Rectangle(58, 8, 48, 48)
        sideBar.Controls.Add(sideBarLogo)

        panelStep.Bounds = New Rectangle(0, 66, 488, 249)
        back.Bounds = New Rectangle(232, 324, 75, 23)
        back.Name = "back"
        back.Text = "< Back"
        [next].Bounds = New Rectangle(307, 324, 75, 23)
        [next].Name = "next"
        [next].Text = "Next >"
        cancel.Bounds = New Rectangle(400, 324, 75, 23)
        cancel.Name = "cancel"
        cancel.Text = "Cancel"

        ClientSize = New Size(488, 355)
        Controls.AddRange(New Control() {wizardTop, sideBar, panelStep, back, [next], cancel})
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        ResumeLayout(False)
    End Sub

    Public Property SideBarImage() As Image
        Get
            Return sideBar.Image
        End Get
        Set(ByVal Value As Image)
            sideBar.Image = Value
        End Set
    End Property

    Public Property Logo() As Image
        Get
            Return picLogo.Image
        End Get
        Set(ByVal Value As Image)
            picLogo.Image = Value
            sideBarLogo.Image = Value
        End Set
    End Property

    Public Property NextText() As String
        Get
            Return [next].Text
        End Get
        Set(ByVal Value As String)
            [next].Text = Value
        End Set
    End Property

    Public Sub AddStep(ByVal name As String, ByVal wizardStep As BaseStep)
        _steps.Add(name, wizardStep)
    End Sub

    Public Function GetStep(ByVal name As String) As BaseStep
        Return _steps(name)
    End Function

    ''' <summary>
    ''' Puts the named step into panelStep, sets the header or side bar and the buttons for it, then
    ''' raises its ShowStep.
    ''' </summary>
    Public Sub ShowStep(ByVal name As String, ByVal direction As StepDirection)
        Dim wizardStep As BaseStep = GetStep(name)
        Dim exterior As Boolean = TypeOf wizardStep Is BaseExteriorStep

        ' Only the outgoing step is taken off the panel. Steps stay in _steps, so their controls
        ' keep what was entered on them.
        If Not _currentStep Is Nothing Then panelStep.Controls.Remove(_currentStep)
        _currentStep = wizardStep
        wizardStep.Wizard = Me

        wizardTop.Visible = Not exterior
        sideBar.Visible = exterior
        sideBarLogo.Visible = SideBarLogoVisible
        If exterior Then
            ' The exterior panel starts at the side bar's right edge and runs from the top. With
            ' the designed sizes this gives Rectangle(164, 0, 324, 315).
            panelStep.Bounds = New Rectangle(sideBar.Right, 0, ClientSize.Width - sideBar.Right, _interiorBounds.Bottom)
        Else
            panelStep.Bounds = _interiorBounds
        End If
        lblTitle.Text = wizardStep.StepTitle
        lblTitle.ForeColor = TitleColour
        lblDescription.Text = wizardStep.StepDescription
        lblDescription.ForeColor = DescriptionColour

        wizardStep.Dock = DockStyle.Fill
        panelStep.Controls.Add(wizardStep)

        ' In VB an unset (Nothing) string equals "", so a step without PreviousStep gets a
        ' disabled Back.
        back.Enabled = wizardStep.PreviousStep <> ""
        [next].Visible = True
        NextText = IIf(wizardStep.IsFinished, "Finish", "Next >")
        UpdateNavigation()

        ' The step's event comes last, so its handlers can override any button set above.
        wizardStep.OnShowStep(New ShowStepEventArgs(direction))
    End Sub

    Friend Sub UpdateNavigation()
        ' Next is enabled only when NextStep holds text; Nothing counts as empty.
        If Not _currentStep Is Nothing Then [next].Enabled = _currentStep.NextStep <> ""
    End Sub

    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        MyBase.OnLoad(e)
        ' Captured before any ShowStep moves the panel; with the designed layout the bottom is 66
        ' + 249 = 315.
        _interiorBounds = panelStep.Bounds
        ' The side bar is made as tall as the panel area, so it ends where the buttons' area
        ' begins.
        sideBar.Height = _interiorBounds.Bottom
        RaiseEvent LoadSteps(Me, System.EventArgs.Empty)
        ShowStep(FirstStepName, StepDirection.Forward)
    End Sub

    Private Sub next_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles [next].Click
        Dim validation As New CancelEventArgs
        _currentStep.OnValidateStep(validation)
        ' A ValidateStep handler that sets Cancel keeps the wizard on the current step.
        If validation.Cancel Then Exit Sub
        ' A finished step closes the wizard instead of going to NextStep.
        If _currentStep.IsFinished Then
            Close()
        Else
            ShowStep(_currentStep.NextStep, StepDirection.Forward)
        End If
    End Sub

    Private Sub back_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles back.Click
        ShowStep(_currentStep.PreviousStep, StepDirection.Backward)
    End Sub

    Private Sub cancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cancel.Click
        ' Close raises the form's Closing event, so a handler that cancels it, as the installation
        ' step's does, keeps the wizard open.
        Close()
    End Sub

End Class
End Namespace
