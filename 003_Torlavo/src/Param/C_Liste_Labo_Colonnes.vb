' Both shared List_columns functions return Nothing, not a list, so a caller must test the result
' before iterating it.
Namespace Param
Class C_Liste_Labo_Plomb_Colonnes
    Public Shared Function List_columns() As List(Of Fonction_Communes.C_Columns_Traduction)
        Return Nothing
    End Function
End Class
Class C_Liste_Labo_Amiante_Colonnes
    Public Shared Function List_columns() As List(Of Fonction_Communes.C_Columns_Traduction)
        Return Nothing
    End Function
End Class

End Namespace
