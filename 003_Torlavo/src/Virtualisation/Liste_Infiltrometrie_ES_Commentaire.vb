' Keeps one shared list of C_Infiltrometrie_ES_Commentaire entries, built on first read from
' GestionMaterielleStockProduit.Infiltrometrie_ES_Commentaire.Liste with one new entry per source
' item. The main property first calls DAO_Infiltrometrie_ES_Commentaire.Initialiser_table and then
' copies the source. The _SansCreation property reaches the same field without either step, so it
' can return Nothing.
Namespace Virtualisation
Class Liste_Infiltrometrie_ES_Commentaire
    Private Shared _Infiltrometrie_ES_Commentaire As List(Of Torlavo.Virtualisation.C_Infiltrometrie_ES_Commentaire)
    Public Shared Sub Creer_Liste_Infiltrometrie_ES_Commentaire()
        _Infiltrometrie_ES_Commentaire = New List(Of C_Infiltrometrie_ES_Commentaire)
    End Sub

    Public Shared Property Infiltrometrie_ES_Commentaire As List(Of Torlavo.Virtualisation.C_Infiltrometrie_ES_Commentaire)
        Get
            ' The build runs only while the field is Nothing; an empty list from
            ' Creer_Liste_Infiltrometrie_ES_Commentaire or a setter is kept empty. Because the
            ' field is assigned before the table call and the loop, a failure in either leaves the
            ' list partly filled or empty.
            If _Infiltrometrie_ES_Commentaire Is Nothing = True Then
                Creer_Liste_Infiltrometrie_ES_Commentaire()
                ' This call comes before the source Liste is read, so that order must be kept when
                ' changing this block.
                DAO_Infiltrometrie_ES_Commentaire.Initialiser_table()
                Dim myClassement = GestionMaterielleStockProduit.Infiltrometrie_ES_Commentaire.Liste
                Dim ClassementGenerique As String

                Dim Classement As String
                For Each element In myClassement
                    Classement = element.Codif_Ouvrage
                    ClassementGenerique = element.Ouvrage_Classe


                    ' Codif_Ouvrage becomes ref_parties and Ouvrage_Classe becomes NomParties; a
                    ' source item with "C1" and "G" gives ref_parties "C1" and NomParties "G".
                    Dim Voie As New Torlavo.Virtualisation.C_Infiltrometrie_ES_Commentaire With {
                    .ref_parties = Classement,
                    .NomParties = ClassementGenerique
                }
                    _Infiltrometrie_ES_Commentaire.Add(Voie)

                Next element

            End If
            Return _Infiltrometrie_ES_Commentaire
        End Get
        Set(value As List(Of Torlavo.Virtualisation.C_Infiltrometrie_ES_Commentaire))
            _Infiltrometrie_ES_Commentaire = value

        End Set
    End Property

    ''' <summary>
    ''' Setting Nothing here makes the next main read run Initialiser_table again and rebuild the
    ''' list.
    ''' </summary>
    Public Shared Property Infiltrometrie_ES_Commentaire_SansCreation As List(Of Torlavo.Virtualisation.C_Infiltrometrie_ES_Commentaire)

        Get
            Return _Infiltrometrie_ES_Commentaire

        End Get
        Set(value As List(Of Torlavo.Virtualisation.C_Infiltrometrie_ES_Commentaire))
            _Infiltrometrie_ES_Commentaire = value

        End Set
    End Property


End Class
End Namespace
