Imports System.ComponentModel

Namespace WizardFramework
''' <summary>
''' A page of the wizard. PreviousStep and NextStep name the steps that Back and Next lead to; an
''' empty NextStep keeps Next disabled.
''' </summary>
Public Class BaseStep
    Inherits System.Windows.Forms.UserControl

    ' What a finished step gives NextStep: Next then closes the wizard instead of moving on.
    Public Const FinishStep As String = "#Finish"

    Public Event ShowStep(ByVal sender As Object, ByVal e As ShowStepEventArgs)
    Public Event ValidateStep(ByVal sender As Object, ByVal e As CancelEventArgs)

    Protected WithEvents Description As System.Windows.Forms.Label

    Private _wizard As BaseWizard
    Private _nextStep As String

    Public Sub New()
        MyBase.New()
        Description = New System.Windows.Forms.Label
        Description.Location = New System.Drawing.Point(8, 48)
        Description.Size = New System.Drawing.Size(300, 24)
        Controls.Add(Description)
    End Sub

    Public Property Wizard() As BaseWizard
        Get
            Return _wizard
        End Get
        Set(ByVal Value As BaseWizard)
            _wizard = Value
        End Set
    End Property

    Public Property PreviousStep As String
    Public Property StepTitle As String
    Public Property IsFinished As Boolean

    Public Property NextStep() As String
        Get
            Return _nextStep
        End Get
        Set(ByVal Value As String)
            _nextStep = Value
            ' A step that changes NextStep while it is shown enables or disables Next at once.
            If Not _wizard Is Nothing Then _wizard.UpdateNavigation()
        End Set
    End Property

    Public Property StepDescription() As String
        Get
            Return Description.Text
        End Get
        Set(ByVal Value As String)
            Description.Text = Value
        End Set
    End Property

    Friend Sub OnShowStep(ByVal e As ShowStepEventArgs)
        RaiseEvent ShowStep(Me, e)
    End Sub

    Friend Sub OnValidateStep(ByVal e As CancelEventArgs)
        RaiseEvent ValidateStep(Me, e)
    End Sub

End Class
End Namespace
