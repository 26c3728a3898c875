' Shares one List of C_Empoussierement_Operateur_ObjectifMesureLibelle across the program through
' a shared field exposed by two properties.
Namespace Virtualisation
Friend Class Liste_Empoussierement_Operateur_ObjectifMesureLibelle

    Private Shared _Empoussierement_Operateur_ObjectifMesureLibelle As List(Of C_Empoussierement_Operateur_ObjectifMesureLibelle)


    Public Shared Sub Creer_Liste_Empoussierement_Operateur_ObjectifMesureLibelle()


    End Sub


    ''' <summary>
    ''' On each read, calls the creation routine while the field is Nothing and then returns the
    ''' field, so creation is tried only until a list has been stored.
    ''' </summary>
    Public Shared Property Empoussierement_Operateur_ObjectifMesureLibelle As List(Of C_Empoussierement_Operateur_ObjectifMesureLibelle)
        Get
            If _Empoussierement_Operateur_ObjectifMesureLibelle Is Nothing Then
                Creer_Liste_Empoussierement_Operateur_ObjectifMesureLibelle()
            End If
            Return _Empoussierement_Operateur_ObjectifMesureLibelle
        End Get

        Set(ByVal value As List(Of C_Empoussierement_Operateur_ObjectifMesureLibelle))
            _Empoussierement_Operateur_ObjectifMesureLibelle = value
        End Set
    End Property
    ''' <summary>
    ''' Reads and writes the same field without the creation step, so a list assigned here is the
    ''' one the other property returns.
    ''' </summary>
    Public Shared Property Empoussierement_Operateur_ObjectifMesureLibelle_SansCreation As List(Of C_Empoussierement_Operateur_ObjectifMesureLibelle)
        Get
            Return _Empoussierement_Operateur_ObjectifMesureLibelle
        End Get
        Set(ByVal value As List(Of C_Empoussierement_Operateur_ObjectifMesureLibelle))
            _Empoussierement_Operateur_ObjectifMesureLibelle = value
        End Set
    End Property

End Class
End Namespace
