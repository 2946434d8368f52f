Namespace WizardFramework
''' <summary>
''' A step shown beside the side-bar image, with no header: it shows its own title and description.
''' </summary>
Public Class BaseExteriorStep
    Inherits BaseStep

    Private Title As System.Windows.Forms.Label

    Public Sub New()
        MyBase.New()
        Title = New System.Windows.Forms.Label
        Title.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold)
        Title.Location = New System.Drawing.Point(8, 8)
        Title.Size = New System.Drawing.Size(300, 40)
        Controls.Add(Title)
    End Sub

    Private Sub BaseExteriorStep_ShowStep(ByVal sender As Object, ByVal e As ShowStepEventArgs) Handles MyBase.ShowStep
        Title.Text = StepTitle
    End Sub

End Class
End Namespace
