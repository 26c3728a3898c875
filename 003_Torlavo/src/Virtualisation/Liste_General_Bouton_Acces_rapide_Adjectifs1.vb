' Keeps one shared list of C_General_Bouton_Acces_rapide_Adjectifs1 entries, built on first read
' by copying each item of
' GestionMaterielleStockProduit.General_Bouton_Acces_rapide_Adjectifs1.Liste. Every caller gets
' the same list object, so entries a caller adds or removes are seen by all later readers. The
' main property builds the list when needed, while the _SansCreation property and the Creer_
' method give direct access to the field without reading the source.
Namespace Virtualisation
Class Liste_General_Bouton_Acces_rapide_Adjectifs1
    Private Shared _General_Bouton_Acces_rapide_Adjectifs1 As List(Of Torlavo.Virtualisation.C_General_Bouton_Acces_rapide_Adjectifs1)
    Public Shared Sub Creer_Liste_General_Bouton_Acces_rapide_Adjectifs1()
        _General_Bouton_Acces_rapide_Adjectifs1 = New List(Of C_General_Bouton_Acces_rapide_Adjectifs1)
    End Sub

    Public Shared Property General_Bouton_Acces_rapide_Adjectifs1 As List(Of Torlavo.Virtualisation.C_General_Bouton_Acces_rapide_Adjectifs1)
        Get
            ' The build runs only while the field is Nothing; an empty list, for example one set
            ' by Creer_Liste_General_Bouton_Acces_rapide_Adjectifs1, is returned as it is. Since
            ' the field is assigned before the loop, an exception while copying leaves a partial
            ' list.
            If _General_Bouton_Acces_rapide_Adjectifs1 Is Nothing = True Then
                Creer_Liste_General_Bouton_Acces_rapide_Adjectifs1()
                ' The source Liste is read as it stands, with no Creer call on the source first.
                Dim myClassement = GestionMaterielleStockProduit.General_Bouton_Acces_rapide_Adjectifs1.Liste
                Dim ClassementGenerique As String

                Dim Classement As String
                For Each element In myClassement
                    Classement = element.Codif_Ouvrage
                    ClassementGenerique = element.Ouvrage_Classe


                    ' Codif_Ouvrage becomes ref_parties and Ouvrage_Classe becomes NomParties; a
                    ' source item with "C1" and "G" gives ref_parties "C1" and NomParties "G".
                    Dim Voie As New Torlavo.Virtualisation.C_General_Bouton_Acces_rapide_Adjectifs1 With {
                    .ref_parties = Classement,
                    .NomParties = ClassementGenerique
                }
                    _General_Bouton_Acces_rapide_Adjectifs1.Add(Voie)

                Next element

            End If
            Return _General_Bouton_Acces_rapide_Adjectifs1
        End Get
        Set(value As List(Of Torlavo.Virtualisation.C_General_Bouton_Acces_rapide_Adjectifs1))
            _General_Bouton_Acces_rapide_Adjectifs1 = value

        End Set
    End Property

    ''' <summary>
    ''' Returns Nothing before the first build; setting Nothing here or through the main property
    ''' makes the next main read rebuild from the source.
    ''' </summary>
    Public Shared Property General_Bouton_Acces_rapide_Adjectifs1_SansCreation As List(Of Torlavo.Virtualisation.C_General_Bouton_Acces_rapide_Adjectifs1)
        Get
            Return _General_Bouton_Acces_rapide_Adjectifs1

        End Get
        Set(value As List(Of Torlavo.Virtualisation.C_General_Bouton_Acces_rapide_Adjectifs1))
            _General_Bouton_Acces_rapide_Adjectifs1 = value

        End Set
    End Property


End Class
End Namespace
