Namespace Virtualisation
Friend Class Liste_Contr_Elec_Articles
    'Liste Contr_Elec_Articles

    Private Shared _Contr_Elec_Articles As List(Of C_Contr_Elec_Articles)

    ''' <summary>
    ''' Creates the list only when none exists, so calling it again keeps the current entries.
    ''' </summary>
    Public Shared Sub Creer_Contr_Elec_Articles()
        If IsNothing(_Contr_Elec_Articles) Then
            _Contr_Elec_Articles = New List(Of C_Contr_Elec_Articles)
        End If
    End Sub

    ''' <summary>
    ''' Donne la liste Contr_Elec_Articles, la créer si necéssaire
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>A utiliser par défaut</remarks>
    Public Shared Property Contr_Elec_Articles As List(Of C_Contr_Elec_Articles)
        Get
            ' The first read yields an empty list instead of Nothing.
            If IsNothing(_Contr_Elec_Articles) Then
                Creer_Contr_Elec_Articles()
            End If
            Return _Contr_Elec_Articles
        End Get
        Set(ByVal value As List(Of C_Contr_Elec_Articles))
            ' Replaces the shared list for all callers; after assigning Nothing, the next read
            ' creates a fresh empty list.
            _Contr_Elec_Articles = value
        End Set
    End Property

    ''' <summary>
    ''' Donne la liste Contr_Elec_Articles SANS tenter de la créer
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>A utiliser avec prudence</remarks>
    Public Shared Property Contr_Elec_Articles_SansCreation As List(Of C_Contr_Elec_Articles)
        Get
            Return _Contr_Elec_Articles
        End Get
        Set(ByVal value As List(Of C_Contr_Elec_Articles))
            _Contr_Elec_Articles = value
        End Set
    End Property


End Class


End Namespace
