' Pairs a column-width setting string with a DataTable source. Both properties return Nothing and
' ignore assigned values, so the two private fields stay Nothing.
Imports RalsaLin.DAO

Namespace Torlavo.lib.gestion_co
Class C_Lv_tag_details

#Region "Zone de déclaration"

    Dim _Largeur_Colonne_Gestion_clients As String
    Dim _Datasource As DataTable

#End Region

#Region "Zone de propriétés"

    Public Property Largeur_Colonne_Gestion_clients() As String
        Get
            Return Nothing
        End Get
        Set(ByVal value As String)
        End Set
    End Property

    Public Property Datasource() As DataTable
        Get
            Return Nothing
        End Get
        Set(ByVal value As DataTable)
        End Set
    End Property

#End Region

End Class
End Namespace
