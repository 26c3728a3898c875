' Keeps a single shared list of C_Empoussierement_Justification in one static field. Both
' properties get and set that field, so they are two names for the same list, and it stays Nothing
' until a setter runs.
Namespace Virtualisation
Class Liste_Empoussierement_Justification

    Private Shared _Empoussierement_Justification As List(Of C_Empoussierement_Justification)

    Public Shared Sub Creer_Liste_Empoussierement_Justification()

    End Sub
    Public Shared Property Empoussierement_Justification() As List(Of C_Empoussierement_Justification)
        Get
            Return _Empoussierement_Justification
        End Get
        Set(value As List(Of C_Empoussierement_Justification))
            _Empoussierement_Justification = value
        End Set
    End Property

    ''' <summary>
    ''' The getter returns the stored list itself rather than a copy, so changes made through it are
    ''' seen by every caller.
    ''' </summary>
    Public Shared Property Empoussierement_Justification_SansCreation() As List(Of C_Empoussierement_Justification)
        Get
            Return _Empoussierement_Justification
        End Get
        Set(value As List(Of C_Empoussierement_Justification))
            _Empoussierement_Justification = value
        End Set
    End Property

End Class
End Namespace
