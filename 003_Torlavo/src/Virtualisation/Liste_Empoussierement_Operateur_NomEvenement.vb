' Keeps a process-wide list of named-event entries behind a creating accessor and a SansCreation
' accessor. Both getters return Nothing, the setters discard their value, and
' Creer_Liste_Empoussierement_Operateur_NomEvenement returns without assigning the shared list.
Namespace Virtualisation
Friend Class Liste_Empoussierement_Operateur_NomEvenement
    Private Shared _Empoussierement_Operateur_NomEvenement As List(Of C_Empoussierement_Operateur_NomEvenement)
    Public Shared Sub Creer_Liste_Empoussierement_Operateur_NomEvenement()

    End Sub
    Public Shared Property Empoussierement_Operateur_NomEvenement() As List(Of C_Empoussierement_Operateur_NomEvenement)
        Get
            Return Nothing
        End Get
        Set(ByVal value As List(Of C_Empoussierement_Operateur_NomEvenement))
        End Set
    End Property
    ''' <summary>
    ''' Like the creating accessor, this returns Nothing, so code checking for an existing list
    ''' always sees none.
    ''' </summary>
    Public Shared Property Empoussierement_Operateur_NomEvenement_SansCreation() As List(Of C_Empoussierement_Operateur_NomEvenement)
        Get
            Return Nothing
        End Get
        Set(ByVal value As List(Of C_Empoussierement_Operateur_NomEvenement))
        End Set
    End Property
End Class
End Namespace
