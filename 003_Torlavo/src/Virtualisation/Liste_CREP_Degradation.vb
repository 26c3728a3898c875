' Keeps a shared, lazily built list of three default deterioration entries. The first read of
' CREP_Degradation creates an empty list and stores it, then calls Creer_CREP_Degradation. That
' method clears the list and adds the entries with uppercased names and references.
Namespace Virtualisation
Class Liste_CREP_Degradation
    Shared Sub New()

    End Sub
    Public Shared Sub Creer_CREP_Degradation()


        Dim temp As C_CREP_Etat_Conservation

        CREP_Degradation.Clear()


        temp = New C_CREP_Etat_Conservation(UCase("Surchauffe"))
        temp.ref_parties = UCase("0_CREP_Degradation_2924")
        CREP_Degradation.Add(temp)

        temp = New C_CREP_Etat_Conservation(UCase("Marquage"))
        temp.ref_parties = UCase("1_CREP_Degradation_8898")
        CREP_Degradation.Add(temp)

        temp = New C_CREP_Etat_Conservation(UCase("Mains"))
        temp.ref_parties = UCase("2_CREP_Degradation_7227")
        CREP_Degradation.Add(temp)

    End Sub

    Private Shared _CREP_Degradation As List(Of C_CREP_Etat_Conservation)

    Public Shared Property CREP_Degradation() As List(Of C_CREP_Etat_Conservation)
        Get
            ' The new list must be stored before Creer_CREP_Degradation is called, because that
            ' method reads this property again; with the field already set, the second read does
            ' not re-enter this branch.
            If _CREP_Degradation Is Nothing Then
                _CREP_Degradation = New List(Of C_CREP_Etat_Conservation)
                Creer_CREP_Degradation()
            End If
            Return _CREP_Degradation
        End Get
        Set(ByVal value As List(Of C_CREP_Etat_Conservation))
            _CREP_Degradation = value
        End Set
    End Property

End Class
End Namespace
