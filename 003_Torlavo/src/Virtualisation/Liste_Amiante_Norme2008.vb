' Builds, on first read, a shared list of C_Divers_Amiante_Classement_liste entries by copying
' each item of GestionMaterielleStockProduit.Norme2008.Liste into a new object. One shared field
' backs both properties: Norme2008 fills it when it is Nothing, while Norme2008_SansCreation reads
' or replaces it without filling it.
Namespace Virtualisation
Class Liste_Amiante_Norme2008
    Private Shared _Norme2008 As List(Of Torlavo.Virtualisation.C_Divers_Amiante_Classement_liste)
    Public Shared Sub Creer_Norme2008()
        _Norme2008 = New List(Of C_Divers_Amiante_Classement_liste)
    End Sub

    Public Shared Property Norme2008 As List(Of Torlavo.Virtualisation.C_Divers_Amiante_Classement_liste)
        Get
            ' Only Nothing starts the build; a list that already exists, even one left empty by a
            ' direct call to Creer_Norme2008, is returned as it is. The field is assigned before
            ' the loop, so if the copy throws, later reads get the partial list.
            If _Norme2008 Is Nothing = True Then
                Creer_Norme2008()
                GestionMaterielleStockProduit.Norme2008.Creer()
                Dim myClassement = GestionMaterielleStockProduit.Norme2008.Liste
                Dim ClassementGenerique As String

                Dim Classement As String
                For Each element In myClassement
                    Classement = element.Codif_Ouvrage
                    ClassementGenerique = element.Ouvrage_Classe
                    ' Fields shift on copy: with source Ouvrage "W", Ouvrage_Classe "G" and
                    ' Codif_Ouvrage "C1", the entry gets Support_Generique "G", Ouvrage_Classe "W"
                    ' and Codif_Ouvrage "C1".
                    Dim Voie As New Torlavo.Virtualisation.C_Divers_Amiante_Classement_liste With {
.Support_Generique = ClassementGenerique,
.Codif_Ouvrage = Classement,
.Ouvrage_Classe = element.Ouvrage
}
                    _Norme2008.Add(Voie)
                Next element
            End If
            Return _Norme2008
        End Get
        Set(value As List(Of Torlavo.Virtualisation.C_Divers_Amiante_Classement_liste))
            _Norme2008 = value
        End Set
    End Property

    ''' <summary>
    ''' Returns Nothing if the list was never built; assigning Nothing through either property makes
    ''' the next Norme2008 read rebuild the list from the source.
    ''' </summary>
    Public Shared Property Norme2008_SansCreation As List(Of Torlavo.Virtualisation.C_Divers_Amiante_Classement_liste)
        Get
            Return _Norme2008
        End Get
        Set(value As List(Of Torlavo.Virtualisation.C_Divers_Amiante_Classement_liste))
            _Norme2008 = value
        End Set
    End Property
End Class
End Namespace
