' Keeps a shared list of C_Etat_Lieux_criteres records, each holding a reference, a Type_Pieces
' text and a criteria text. Etat_Lieux_criteres builds an empty list on first read, and
' Etat_Lieux_criteres_SansCreation reads or sets the field without creating it. The record
' constructor normalises tabs in its two text fields.
Namespace Virtualisation


    Friend Class Liste_Etat_Lieux_criteres

#Region "Allocation de la Collection Etat_Lieux_criteres"

        Private Shared _Etat_Lieux_criteres As List(Of C_Etat_Lieux_criteres)
        Public Shared Sub Creer_Etat_Lieux_criteres()
            Etat_Lieux_criteres = New List(Of C_Etat_Lieux_criteres)
        End Sub

        Public Shared Property Etat_Lieux_criteres() As List(Of C_Etat_Lieux_criteres)
            Get
                If _Etat_Lieux_criteres Is Nothing Then
                    Try
                        Creer_Etat_Lieux_criteres()
                    Catch ex As Exception

                    End Try
                End If
                Return _Etat_Lieux_criteres
            End Get
            Set(ByVal value As List(Of C_Etat_Lieux_criteres))
                _Etat_Lieux_criteres = value
            End Set
        End Property

        Public Shared Property Etat_Lieux_criteres_SansCreation() As List(Of C_Etat_Lieux_criteres)
            Get
                Return _Etat_Lieux_criteres
            End Get
            Set(ByVal value As List(Of C_Etat_Lieux_criteres))
                _Etat_Lieux_criteres = value
            End Set
        End Property

#End Region


    End Class

#Region "Définitions des Eléments Etat_Lieux_criteres"

    Friend Class C_Etat_Lieux_criteres
        Public Property Ref As String
        Public Property Criteres As String
        Public Property Type_Pieces As String

        Sub New()

        End Sub

        ''' <summary>
        ''' Takes the type before the criteria, unlike the property order. After storing the values,
        ''' each run of tabs in Type_Pieces and Criteres becomes one space, so "x", two tabs, "y"
        ''' gives "x y". A Nothing value for either makes Regex.Replace throw.
        ''' </summary>
        Sub New(ByVal __ref As String, ByVal __type_pieces As String, ByVal __Criteres As String)
            Ref = __ref
            Type_Pieces = __type_pieces
            Criteres = __Criteres

            'Remplacer '[&#x9;]+' en ' '
            Type_Pieces = System.Text.RegularExpressions.Regex.Replace(Type_Pieces, "\t+", " ")
            Criteres = System.Text.RegularExpressions.Regex.Replace(Criteres, "\t+", " ")
        End Sub
    End Class

#End Region

End Namespace
