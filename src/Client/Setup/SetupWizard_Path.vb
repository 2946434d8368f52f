Imports System.IO

Imports BelsaVio.Client.Common

Namespace Client.Setup
Partial Public Class SetupWizard_Path : Inherits WizardFramework.BaseInteriorStep

    ''' <summary>
    ''' InitializeComponent must run first so the controls exist before the application name is
    ''' applied to them.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        InitializeComponent()

        'Apply the application name to controls
        SetupWizard_Initialise.UpdateApplicationNameInControls(Me)

        PreviousStep = "License"
        NextStep = "Network"
        StepTitle = "Installation Path"
        StepDescription = String.Format("Where should {0} be installed?", _
            SetupWizard_Initialise.sApplicationName)

        'Pre-load the txtInstallationPath with the default location
        txtInstallationPath.Text = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles), SetupWizard_Initialise.sApplicationName)
    End Sub

#Region " Actions "

    Private Sub btnChangeLocation_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnChangeLocation.Click
        Dim oFolderBrowser As New System.Windows.Forms.FolderBrowserDialog
        With oFolderBrowser
            .SelectedPath = Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles)
            .ShowNewFolderButton = True
            If .ShowDialog() = DialogResult.OK Then
                ' The application name is appended to whichever folder is picked, so setup always
                ' installs into its own subfolder.
                txtInstallationPath.Text = Path.Combine(.SelectedPath, SetupWizard_Initialise.sApplicationName)
            End If
        End With
        oFolderBrowser.Dispose()
    End Sub

    Private Sub SetupWizard_Path_ValidateStep(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.ValidateStep
        Dim oFileFunctions As New FileFunctions
        Dim sApplicationName As String = SetupWizard_Initialise.sApplicationName
        Dim sApplicationPath As String = txtInstallationPath.Text

        'Validate the installation path
        'If it passes validation, make sure we've got the right filename
        If oFileFunctions.ValidatePath(txtInstallationPath.Text) = False Then
            'Error occurred when validating path - cancel validation
            e.Cancel = True
            MsgBox(
                String.Format("Please enter a valid path to install {0}.", SetupWizard_Initialise.sApplicationName), _
                MsgBoxStyle.OkOnly Or MsgBoxStyle.Exclamation, _
                "Invalid path!")
            ' Leaving here keeps the folder-name check below from running on a rejected path.
            Exit Sub
        End If

        ' If the last path segment isn't already the application name (ignoring case), it is
        ' appended: with name "App", "D:\Tools" becomes "D:\Tools\App" while "d:\tools\app" is
        ' kept. A drive root such as "D:\" has no parent folder and becomes "D:\App".
        If String.Compare(Path.Combine(If(Path.GetDirectoryName(sApplicationPath), ""), sApplicationName), sApplicationPath, True) <> 0 _
            Then txtInstallationPath.Text = Path.Combine(sApplicationPath, sApplicationName)
    End Sub

#End Region

End Class
End Namespace
