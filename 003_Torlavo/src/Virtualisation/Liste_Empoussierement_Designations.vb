' Keeps a single shared list of C_Empoussierement_Designations in one static field. Both
' properties get and set that field, so they are two names for the same list, and it stays Nothing
' until a setter runs.
Namespace Virtualisation
Class Liste_Empoussierement_Designations

    Private Shared _Empoussierement_Designations As List(Of C_Empoussierement_Designations)

    Public Shared Sub Creer_Liste_Empoussierement_Designations()

    End Sub
    Public Shared Property Empoussierement_Designations() As List(Of C_Empoussierement_Designations)
        Get
            Return _Empoussierement_Designations
        End Get
        Set(value As List(Of C_Empoussierement_Designations))
            _Empoussierement_Designations = value
        End Set
    End Property

    ''' <summary>
    ''' The getter returns the stored list itself rather than a copy, so adding or removing items
    ''' here changes what every other caller sees.
    ''' </summary>
    Public Shared Property Empoussierement_Designations_SansCreation() As List(Of C_Empoussierement_Designations)
        Get
            Return _Empoussierement_Designations
        End Get
        Set(value As List(Of C_Empoussierement_Designations))
            _Empoussierement_Designations = value
        End Set
    End Property

End Class
End Namespace
