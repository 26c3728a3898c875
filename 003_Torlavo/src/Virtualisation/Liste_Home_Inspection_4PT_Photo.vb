' Keeps one shared list of C_Home_Inspection_4PT_Photo entries, built on first read from
' GestionMaterielleStockProduit.Home_Inspection_4PT_Photo.Liste with one new entry per source
' item. The main property builds the list when it is Nothing, and the _SansCreation property reads
' or replaces the same field without building it, so all callers share one list object.
Namespace Virtualisation
Class Liste_Home_Inspection_4PT_Photo
    Private Shared _Home_Inspection_4PT_Photo As List(Of Torlavo.Virtualisation.C_Home_Inspection_4PT_Photo)
    Public Shared Sub Creer_Home_Inspection_4PT_Photo()
        _Home_Inspection_4PT_Photo = New List(Of C_Home_Inspection_4PT_Photo)
    End Sub

    Public Shared Property Home_Inspection_4PT_Photo As List(Of Torlavo.Virtualisation.C_Home_Inspection_4PT_Photo)
        Get
            ' An empty list that already exists, such as one left by
            ' Creer_Home_Inspection_4PT_Photo, is returned without filling. The field is assigned
            ' before the loop, so an exception there leaves a partial list.
            If _Home_Inspection_4PT_Photo Is Nothing = True Then
                Creer_Home_Inspection_4PT_Photo()
                Dim myClassement = GestionMaterielleStockProduit.Home_Inspection_4PT_Photo.Liste
                Dim ClassementGenerique As String

                Dim Classement As String
                For Each element In myClassement
                    Classement = element.Codif_Ouvrage
                    ClassementGenerique = element.Ouvrage_Classe


                    ' Codif_Ouvrage becomes ref and Ouvrage_Classe becomes Description, while
                    ' ColoredButton is left Nothing; a source item with "C1" and "G" gives ref
                    ' "C1" and Description "G".
                    Dim Voie As New Torlavo.Virtualisation.C_Home_Inspection_4PT_Photo With {
                    .ref = Classement,
                    .[Description] = ClassementGenerique
                }
                    _Home_Inspection_4PT_Photo.Add(Voie)

                Next element

            End If
            Return _Home_Inspection_4PT_Photo
        End Get
        Set(value As List(Of Torlavo.Virtualisation.C_Home_Inspection_4PT_Photo))
            _Home_Inspection_4PT_Photo = value

        End Set
    End Property

    ''' <summary>
    ''' Returns Nothing before the first build; assigning Nothing through either property makes the
    ''' next main read rebuild it.
    ''' </summary>
    Public Shared Property Home_Inspection_4PT_Photo_SansCreation As List(Of Torlavo.Virtualisation.C_Home_Inspection_4PT_Photo)
        Get
            Return _Home_Inspection_4PT_Photo

        End Get
        Set(value As List(Of Torlavo.Virtualisation.C_Home_Inspection_4PT_Photo))
            _Home_Inspection_4PT_Photo = value

        End Set
    End Property


End Class
End Namespace
