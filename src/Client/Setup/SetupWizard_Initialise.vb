' Hosts the setup wizard form and the program's entry point. Main sets the shared application
' name, then builds and runs the form. The constructor brands the form with embedded images,
' colours and that name, and LoadSteps registers eight steps under the names that FirstStepName
' and GetStep look up. The shared name must be set before any form or step is constructed, because
' constructors and UpdateApplicationNameInControls read it. Closing the form flags the
' Installation step to cancel.
Option Compare Text

Imports System.ComponentModel

Imports BelsaVio.WizardFramework

Namespace Client.Setup
Public Class SetupWizard_Initialise

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        ' The images are read from the entry assembly's embedded resources. A name that does not
        ' match returns Nothing, and the Bitmap constructor then throws.
        SideBarImage = New System.Drawing.Bitmap(System.Reflection.Assembly.GetEntryAssembly.GetManifestResourceStream("GreenSideBarImage.gif"))
        Logo = New System.Drawing.Bitmap(System.Reflection.Assembly.GetEntryAssembly.GetManifestResourceStream("GreenLogo.gif"))
        SideBarLogoVisible = False

        'Update the title of the Wizard
        Me.Text = Replace(Me.Text, "BelsaVio", sApplicationName)

        'Update the top border colour
        wizardTop.BackColor = System.Drawing.Color.FromArgb(93, 165, 32)

        TitleColour = System.Drawing.Color.White
        DescriptionColour = System.Drawing.Color.White
    End Sub

    Public Shared sApplicationName As String
    <System.STAThread()> Public Shared Sub Main()
        'Set up and run the app
        sApplicationName = "BelsaVio"
        ' Visual styles take effect only for controls created after this call.
        System.Windows.Forms.Application.EnableVisualStyles()
        ' This comes after the name and visual styles are set, because the constructor already
        ' reads sApplicationName and creates controls.
        Dim sw As New SetupWizard_Initialise
        With sw
            'Centre the form
            .StartPosition = FormStartPosition.CenterScreen

            'Set the first step of the wizard
            .FirstStepName = "Introduction"
        End With

        System.Windows.Forms.Application.DoEvents()

        System.Windows.Forms.Application.Run(sw)
    End Sub

    Private Sub SetupWizard_LoadSteps(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.LoadSteps
        'Add steps to the wizard
        AddStep("Introduction", New SetupWizard_Introduction)
        ' These keys must match the strings used elsewhere, such as Introduction for FirstStepName
        ' and Installation for GetStep in the Closing handler.
        AddStep("License", New SetupWizard_License)
        AddStep("Path", New SetupWizard_Path)
        AddStep("Network", New SetupWizard_Network)
        AddStep("AdditionalTasks", New SetupWizard_AdditionalTasks)
        AddStep("Confirmation", New SetupWizard_Confirmation)
        AddStep("Installation", New SetupWizard_Installation)
        AddStep("Finish", New SetupWizard_Finish)
    End Sub

    Public Shared Sub UpdateApplicationNameInControls(ByVal container As System.Windows.Forms.Control)
        Dim control As System.Windows.Forms.Control
        For Each control In container.Controls
            ' The exact type is compared, so classes derived from Label are left unchanged, while
            ' children of any control type are still searched.
            If control.GetType Is GetType(System.Windows.Forms.Label) Then
                Dim label As System.Windows.Forms.Label
                label = CType(control, System.Windows.Forms.Label)
                label.Text = Replace(label.Text, "BelsaVio", sApplicationName)
            End If
            ' Recursion reaches labels nested inside panels or group boxes at any depth.
            If control.Controls.Count > 0 Then
                UpdateApplicationNameInControls(control)
            End If
        Next
    End Sub

#Region "Event Handlers"

    Private Sub SetupWizard_Initialise_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        'Cancel the installation
        Dim setupInstall As SetupWizard_Installation
        setupInstall = CType(GetStep("Installation"), SetupWizard_Installation)
        ' Closing the form, by any route, sets the Installation step's Cancel flag for that step
        ' to check.
        setupInstall.Cancel = True
    End Sub

#End Region

End Class
End Namespace
