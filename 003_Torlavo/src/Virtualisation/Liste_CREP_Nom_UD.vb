' Keeps a shared, lazily built list of three UD name entries, all tied to the same zone reference.
' CREP_Nom_UD builds the defaults on first read. CREP_Nom_UD_SansCreation shares the same field
' but never fills it, so reading it first leaves an empty list, and CREP_Nom_UD then returns that
' list unfilled.
Namespace Virtualisation

Class Liste_CREP_Nom_UD
    Shared Sub New()

    End Sub
    Public Shared Sub Creer_CREP_Nom_UD()
        Dim temp As C_CREP_Nom_UD

        ' Clearing first makes each call a reset: entries added by callers are dropped and the
        ' three defaults restored.
        CREP_Nom_UD.Clear()

        temp = New C_CREP_Nom_UD(UCase("1_001_CREP_Nom_UD_8268"), UCase("UD 1"), UCase("1_Zone_Resident_1173"))


        CREP_Nom_UD.Add(temp)

        temp = New C_CREP_Nom_UD(UCase("1_002_CREP_Nom_UD_5895"), UCase("UD 2"), UCase("1_Zone_Resident_1173"))

        CREP_Nom_UD.Add(temp)

        temp = New C_CREP_Nom_UD(UCase("1_003_CREP_Nom_UD_1592"), UCase("UD 3"), UCase("1_Zone_Resident_1173"))

        CREP_Nom_UD.Add(temp)
    End Sub

    Private Shared _CREP_Nom_UD As List(Of C_CREP_Nom_UD)

    Public Shared Property CREP_Nom_UD() As List(Of C_CREP_Nom_UD)
        Get
            If _CREP_Nom_UD Is Nothing Then
                _CREP_Nom_UD = New List(Of C_CREP_Nom_UD)
                Creer_CREP_Nom_UD()
            End If
            Return _CREP_Nom_UD
        End Get
        Set(ByVal value As List(Of C_CREP_Nom_UD))
            _CREP_Nom_UD = value
        End Set
    End Property

    Public Shared Property CREP_Nom_UD_SansCreation() As List(Of C_CREP_Nom_UD)
        Get
            If _CREP_Nom_UD Is Nothing Then
                _CREP_Nom_UD = New List(Of C_CREP_Nom_UD)
            End If
            Return _CREP_Nom_UD
        End Get
        Set(ByVal value As List(Of C_CREP_Nom_UD))
            _CREP_Nom_UD = value
        End Set
    End Property

End Class
End Namespace
