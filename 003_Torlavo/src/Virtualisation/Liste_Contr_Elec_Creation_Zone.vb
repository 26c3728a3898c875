Namespace Virtualisation
Friend Class Liste_Contr_Elec_Creation_Zone
    'Liste Contr_Elec_Creation_Zone

    Private Shared _Contr_Elec_Creation_Zone As List(Of C_Contr_Elec_Creation_Zone)

    ''' <summary>
    ''' Creates the list only when none exists, so a repeat call keeps entries already added.
    ''' </summary>
    Public Shared Sub Creer_Contr_Elec_Creation_Zone()
        If IsNothing(_Contr_Elec_Creation_Zone) Then
            _Contr_Elec_Creation_Zone = New List(Of C_Contr_Elec_Creation_Zone)
        End If
    End Sub

    ''' <summary>
    ''' Donne la liste Contr_Elec_Creation_Zone, la créer si necéssaire
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>A utiliser par défaut</remarks>
    Public Shared Property Contr_Elec_Creation_Zone As List(Of C_Contr_Elec_Creation_Zone)
        Get
            ' A read before anything is assigned returns an empty list, not Nothing.
            If IsNothing(_Contr_Elec_Creation_Zone) Then
                Creer_Contr_Elec_Creation_Zone()
            End If
            Return _Contr_Elec_Creation_Zone
        End Get
        Set(ByVal value As List(Of C_Contr_Elec_Creation_Zone))
            ' Replaces the list shared by every caller; assigning Nothing makes the next read
            ' start a new empty one.
            _Contr_Elec_Creation_Zone = value
        End Set
    End Property

    ''' <summary>
    ''' Donne la liste Contr_Elec_Creation_Zone SANS tenter de la créer
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>A utiliser avec prudence</remarks>
    Public Shared Property Contr_Elec_Creation_Zone_SansCreation As List(Of C_Contr_Elec_Creation_Zone)
        Get
            ' May return Nothing, which lets a caller test whether the list exists without
            ' creating it.
            Return _Contr_Elec_Creation_Zone
        End Get
        Set(ByVal value As List(Of C_Contr_Elec_Creation_Zone))
            _Contr_Elec_Creation_Zone = value
        End Set
    End Property


End Class


End Namespace
