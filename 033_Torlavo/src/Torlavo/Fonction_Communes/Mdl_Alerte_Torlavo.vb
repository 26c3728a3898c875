Namespace Torlavo.Fonction_Communes
Public Module Mdl_Alerte_Torlavo
    ''' <summary>
    ''' Called by a program's Main before its first window. No alert is known, nor any place to read
    ''' one: there is nothing to check.
    ''' </summary>
    Public Sub Verifier_alerte_torlavo_simplifie()
    End Sub
End Module
End Namespace
