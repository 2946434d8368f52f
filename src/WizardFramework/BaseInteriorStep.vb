Namespace WizardFramework
''' <summary>
''' A step shown below the wizard's header, which carries its title and description.
''' </summary>
Public Class BaseInteriorStep
    Inherits BaseStep

    Public Sub New()
        MyBase.New()
        Description.Visible = False
    End Sub

End Class
End Namespace
