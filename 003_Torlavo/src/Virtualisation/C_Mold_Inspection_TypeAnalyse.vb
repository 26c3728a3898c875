' Wraps one ValueText string, read and replaced unchanged through a property;
' Liste_Mold_Inspection_TypeAnalyse holds instances in a shared list.
Namespace Virtualisation
Class C_Mold_Inspection_TypeAnalyse

    Private _ValueText As String

    Public Sub New()

    End Sub

    Public Property ValueText() As String
        Get
            Return Me._ValueText
        End Get
        Set(ByVal value As String)
            Me._ValueText = value
        End Set
    End Property

End Class
End Namespace
