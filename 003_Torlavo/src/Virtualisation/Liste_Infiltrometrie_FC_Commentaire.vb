' Keeps one shared list of C_Infiltrometrie_FC_Commentaire entries, built on first read from
' GestionMaterielleStockProduit.Infiltrometrie_FC_Commentaire.Liste with one new entry per source
' item. The main property first calls DAO_Infiltrometrie_FC_Commentaire.Initialiser_table and then
' copies the source. The _SansCreation property reaches the same field without either step, so it
' can return Nothing.
Namespace Virtualisation
Class Liste_Infiltrometrie_FC_Commentaire
    Private Shared _Infiltrometrie_FC_Commentaire As List(Of Torlavo.Virtualisation.C_Infiltrometrie_FC_Commentaire)
    Public Shared Sub Creer_Liste_Infiltrometrie_FC_Commentaire()
        _Infiltrometrie_FC_Commentaire = New List(Of C_Infiltrometrie_FC_Commentaire)
    End Sub

    Public Shared Property Infiltrometrie_FC_Commentaire As List(Of Torlavo.Virtualisation.C_Infiltrometrie_FC_Commentaire)
        Get
            ' Only Nothing starts the build; an empty list left by
            ' Creer_Liste_Infiltrometrie_FC_Commentaire or a setter is returned empty. The field
            ' is assigned before the table call and the loop, so a failure in either keeps an
            ' empty or partial list.
            If _Infiltrometrie_FC_Commentaire Is Nothing = True Then
                Creer_Liste_Infiltrometrie_FC_Commentaire()
                ' This call comes before the source Liste is read, so that order must be kept when
                ' changing this block.
                DAO_Infiltrometrie_FC_Commentaire.Initialiser_table()
                Dim myClassement = GestionMaterielleStockProduit.Infiltrometrie_FC_Commentaire.Liste
                Dim ClassementGenerique As String

                Dim Classement As String
                For Each element In myClassement
                    Classement = element.Codif_Ouvrage
                    ClassementGenerique = element.Ouvrage_Classe


                    ' Only ref_parties and NomParties are filled, from Codif_Ouvrage and
                    ' Ouvrage_Classe, so Type stays Nothing; "C1" and "G" give ref_parties "C1"
                    ' and NomParties "G".
                    Dim Voie As New Torlavo.Virtualisation.C_Infiltrometrie_FC_Commentaire With {
                    .ref_parties = Classement,
                    .NomParties = ClassementGenerique
                }
                    _Infiltrometrie_FC_Commentaire.Add(Voie)

                Next element

            End If
            Return _Infiltrometrie_FC_Commentaire
        End Get
        Set(value As List(Of Torlavo.Virtualisation.C_Infiltrometrie_FC_Commentaire))
            _Infiltrometrie_FC_Commentaire = value

        End Set
    End Property

    ''' <summary>
    ''' Setting Nothing here makes the next main read run Initialiser_table again and rebuild the
    ''' list.
    ''' </summary>
    Public Shared Property Infiltrometrie_FC_Commentaire_SansCreation As List(Of Torlavo.Virtualisation.C_Infiltrometrie_FC_Commentaire)

        Get
            Return _Infiltrometrie_FC_Commentaire

        End Get
        Set(value As List(Of Torlavo.Virtualisation.C_Infiltrometrie_FC_Commentaire))
            _Infiltrometrie_FC_Commentaire = value

        End Set
    End Property


End Class
End Namespace
