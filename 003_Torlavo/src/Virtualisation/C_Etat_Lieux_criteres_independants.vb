' Pairs a reference with a criteria text and normalises that text when it is constructed.
Namespace Virtualisation

#Region "Définitions des Eléments Etat_Lieux_criteres_independants"

    Friend Class C_Etat_Lieux_criteres_independants
        Public Property ref As String
        Public Property Criteres As String

        Sub New()

        End Sub

        ''' <summary>
        ''' Collapses each run of tabs in the criteria into one space, so "a", two tabs, "b" gives
        ''' "a b"; a Nothing criteria makes Regex.Replace throw.
        ''' </summary>
        Sub New(ByVal __ref As String, ByVal __Criteres As String)
            ref = __ref
            Criteres = __Criteres

            'Remplacer '[&#x9;]+' en ' '
            Criteres = System.Text.RegularExpressions.Regex.Replace(Criteres, "[\t]+", " ")
        End Sub
    End Class

#End Region

End Namespace
