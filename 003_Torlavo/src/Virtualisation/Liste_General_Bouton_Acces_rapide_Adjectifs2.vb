' Keeps one shared list of C_General_Bouton_Acces_rapide_Adjectifs2 entries, built on first read
' by copying each item of
' GestionMaterielleStockProduit.General_Bouton_Acces_rapide_Adjectifs2.Liste. Every caller gets
' the same list object, so changes made through one reference show up for all. The main property
' builds the list when needed, while the _SansCreation property and the Creer_ method reach the
' field without touching the source.
Namespace Virtualisation
Class Liste_General_Bouton_Acces_rapide_Adjectifs2
    Private Shared _General_Bouton_Acces_rapide_Adjectifs2 As List(Of Torlavo.Virtualisation.C_General_Bouton_Acces_rapide_Adjectifs2)
    Public Shared Sub Creer_Liste_General_Bouton_Acces_rapide_Adjectifs2()
        _General_Bouton_Acces_rapide_Adjectifs2 = New List(Of C_General_Bouton_Acces_rapide_Adjectifs2)
    End Sub

    Public Shared Property General_Bouton_Acces_rapide_Adjectifs2 As List(Of Torlavo.Virtualisation.C_General_Bouton_Acces_rapide_Adjectifs2)
        Get
            ' Only Nothing starts the build; an empty list set by
            ' Creer_Liste_General_Bouton_Acces_rapide_Adjectifs2 or a setter stays empty. Because
            ' the field is assigned before the loop, a failure during the copy leaves a partial
            ' list that is not rebuilt.
            If _General_Bouton_Acces_rapide_Adjectifs2 Is Nothing = True Then
                Creer_Liste_General_Bouton_Acces_rapide_Adjectifs2()
                ' The source Liste is read as it stands, with no Creer call on the source first.
                Dim myClassement = GestionMaterielleStockProduit.General_Bouton_Acces_rapide_Adjectifs2.Liste
                Dim ClassementGenerique As String

                Dim Classement As String
                For Each element In myClassement
                    Classement = element.Codif_Ouvrage
                    ClassementGenerique = element.Ouvrage_Classe


                    ' Codif_Ouvrage becomes ref_parties and Ouvrage_Classe becomes NomParties; a
                    ' source item with "C1" and "G" gives ref_parties "C1" and NomParties "G".
                    Dim Voie As New Torlavo.Virtualisation.C_General_Bouton_Acces_rapide_Adjectifs2 With {
                    .ref_parties = Classement,
                    .NomParties = ClassementGenerique
                }
                    _General_Bouton_Acces_rapide_Adjectifs2.Add(Voie)

                Next element

            End If
            Return _General_Bouton_Acces_rapide_Adjectifs2
        End Get
        Set(value As List(Of Torlavo.Virtualisation.C_General_Bouton_Acces_rapide_Adjectifs2))
            _General_Bouton_Acces_rapide_Adjectifs2 = value

        End Set
    End Property

    ''' <summary>
    ''' Returns Nothing before the first build; setting Nothing through either property makes the
    ''' next main read rebuild from the source.
    ''' </summary>
    Public Shared Property General_Bouton_Acces_rapide_Adjectifs2_SansCreation As List(Of Torlavo.Virtualisation.C_General_Bouton_Acces_rapide_Adjectifs2)
        Get
            Return _General_Bouton_Acces_rapide_Adjectifs2

        End Get
        Set(value As List(Of Torlavo.Virtualisation.C_General_Bouton_Acces_rapide_Adjectifs2))
            _General_Bouton_Acces_rapide_Adjectifs2 = value

        End Set
    End Property


End Class
End Namespace
