Imports BelsaVio.WizardFramework

Namespace Client.Setup
Public Class SetupWizard_License
	Inherits BelsaVio.WizardFramework.BaseInteriorStep

	Public Sub New()
		MyBase.New()

		'This call is required by the Windows Form Designer.
		InitializeComponent()

		'Add any initialization after the InitializeComponent() call

		PreviousStep="Introduction"

		StepTitle="License Agreement"
		StepDescription="Please read the following important information before continuing."

		' Attempt to load the license agreement text from the current assembly.
		Dim currentAssembly As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly()
		Dim resourceStream As System.IO.Stream = currentAssembly.GetManifestResourceStream("LicenseAgreement.txt")
		' Without the resource, the designer's placeholder text stays.
		If Not resourceStream Is Nothing Then

			Dim sr As New System.IO.StreamReader(resourceStream)
			Me.txtAgreement.Text=sr.ReadToEnd()
			sr.Close()

		End If

		' Puts the caret at the start with nothing selected.
		txtAgreement.Select(0,0)

	End Sub

	Private Sub rbDoNotAccept_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbDoNotAccept.CheckedChanged
		' Fires whenever either button toggles, since checking one clears the other; an empty
		' NextStep blocks moving on.
		NextStep = IIf(rbAccept.Checked,"Path",String.Empty)
	End Sub
End Class
End Namespace
