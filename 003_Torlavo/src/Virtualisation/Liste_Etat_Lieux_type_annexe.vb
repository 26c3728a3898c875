' Stores one shared list of C_Etat_Lieux_type_annexe items in a single Shared field, which both
' properties read and assign.
Namespace Virtualisation
Friend Class Liste_Etat_Lieux_type_annexe

    Private Shared _Etat_Lieux_type_annexe As List(Of C_Etat_Lieux_type_annexe)

    Public Shared Sub Creer_Etat_Lieux_type_annexe()

    End Sub

    Public Shared Property Etat_Lieux_type_annexe() As List(Of C_Etat_Lieux_type_annexe)
        Get
            ' The creation routine runs only while the field is Nothing; the getter then returns
            ' what the field holds.
            If _Etat_Lieux_type_annexe Is Nothing Then
                Creer_Etat_Lieux_type_annexe()
            End If

            Return _Etat_Lieux_type_annexe
        End Get
        Set(ByVal value As List(Of C_Etat_Lieux_type_annexe))
            _Etat_Lieux_type_annexe = value
        End Set
    End Property

    ''' <summary>
    ''' Returns the field untouched, skipping creation, so the result may be Nothing.
    ''' </summary>
    Public Shared Property Etat_Lieux_type_annexe_SansCreation() As List(Of C_Etat_Lieux_type_annexe)
        Get
            Return _Etat_Lieux_type_annexe
        End Get
        Set(ByVal value As List(Of C_Etat_Lieux_type_annexe))
            _Etat_Lieux_type_annexe = value
        End Set
    End Property

End Class

End Namespace
