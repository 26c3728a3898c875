' Builds, on first read, a shared list of C_Divers_Amiante_Classement_liste entries by copying
' each item of GestionMaterielleStockProduit.Norme2017.Liste into a new object. Norme2017 and
' Norme2017_SansCreation share one field: the first fills it when it is Nothing, the second reads
' or replaces it without filling it.
Namespace Virtualisation
Class Liste_Amiante_Norme2017
    Private Shared _Norme2017 As List(Of Torlavo.Virtualisation.C_Divers_Amiante_Classement_liste)
    Public Shared Sub Creer_Norme2017()
        _Norme2017 = New List(Of C_Divers_Amiante_Classement_liste)
    End Sub

    Public Shared Property Norme2017 As List(Of Torlavo.Virtualisation.C_Divers_Amiante_Classement_liste)
        Get
            ' The build runs only while the field is Nothing; an empty list set by Creer_Norme2017
            ' or a setter is kept. Because the field is set before the loop, a failure part way
            ' through leaves a partial list that later reads do not rebuild.
            If _Norme2017 Is Nothing = True Then
                Creer_Norme2017()
                GestionMaterielleStockProduit.Norme2017.Creer()
                Dim myClassement = GestionMaterielleStockProduit.Norme2017.Liste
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
                    _Norme2017.Add(Voie)
                Next element
            End If
            Return _Norme2017
        End Get
        Set(value As List(Of Torlavo.Virtualisation.C_Divers_Amiante_Classement_liste))
            _Norme2017 = value
        End Set
    End Property

    ''' <summary>
    ''' Can return Nothing before the first Norme2017 read; setting Nothing through either property
    ''' makes that next read build the list again.
    ''' </summary>
    Public Shared Property Norme2017_SansCreation As List(Of Torlavo.Virtualisation.C_Divers_Amiante_Classement_liste)
        Get
            Return _Norme2017
        End Get
        Set(value As List(Of Torlavo.Virtualisation.C_Divers_Amiante_Classement_liste))
            _Norme2017 = value
        End Set
    End Property
End Class
End Namespace
