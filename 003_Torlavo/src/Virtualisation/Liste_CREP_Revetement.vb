' Keeps a shared list of two default coatings in the same zone, built the first time
' CREP_Revetement is read. Assigning Nothing through either setter makes the next read of
' CREP_Revetement rebuild the two defaults, while CREP_Revetement_SansCreation would return only a
' fresh empty list.
Namespace Virtualisation
Class Liste_CREP_Revetement

    Shared Sub New()

    End Sub
    Public Shared Sub Creer_CREP_Revetement()


        Dim temp As C_CREP_Revetement

        CREP_Revetement.Clear()

        ' UCase uppercases each argument, so the stored name is "CARRELAGE BLANC AVEC CARREAUX"
        ' and lookups must compare against uppercase text.
        temp = New C_CREP_Revetement(UCase("1_008_Revetement_sol_7404"), UCase("Carrelage blanc avec carreaux"), UCase("1_Zone_Resident_1173"))


        CREP_Revetement.Add(temp)

        temp = New C_CREP_Revetement(UCase("1_009_Revetement_sol_3210"), UCase("Carrelage noir avec carreaux"), UCase("1_Zone_Resident_1173"))


        CREP_Revetement.Add(temp)

    End Sub

    Private Shared _CREP_Revetement As List(Of C_CREP_Revetement)

    Public Shared Property CREP_Revetement() As List(Of C_CREP_Revetement)
        Get
            If _CREP_Revetement Is Nothing Then
                _CREP_Revetement = New List(Of C_CREP_Revetement)
                Creer_CREP_Revetement()
            End If
            Return _CREP_Revetement
        End Get
        Set(ByVal value As List(Of C_CREP_Revetement))
            _CREP_Revetement = value
        End Set
    End Property

    Public Shared Property CREP_Revetement_SansCreation() As List(Of C_CREP_Revetement)
        Get
            If _CREP_Revetement Is Nothing Then
                _CREP_Revetement = New List(Of C_CREP_Revetement)
            End If
            Return _CREP_Revetement
        End Get
        Set(ByVal value As List(Of C_CREP_Revetement))
            _CREP_Revetement = value
        End Set
    End Property

End Class
End Namespace
