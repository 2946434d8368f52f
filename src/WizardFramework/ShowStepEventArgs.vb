' Carries the direction of a wizard step change to event handlers, fixed at construction and
' exposed read-only.
Namespace WizardFramework
Public Class ShowStepEventArgs
    Inherits System.EventArgs
    Sub New(ByVal direction As BaseWizard.StepDirection)
        MyBase.New()
        _Direction = direction
    End Sub
    Private _Direction As BaseWizard.StepDirection
    Public ReadOnly Property Direction() As BaseWizard.StepDirection
        Get
            Return _Direction
        End Get
    End Property
End Class
End Namespace
