' Both shared functions have empty bodies, so Creer_MdlDevInterne_xxx_Photo returns Nothing and
' Get_index_module returns 0 for any argument.
Imports System.Data
Imports System.Data.SqlClient

Namespace Virtualisation

Class Liste_MdlDevInterne_xxx_Photo


    Public Shared Function Creer_MdlDevInterne_xxx_Photo(_index As Integer) As DataTable


    End Function

    Public Shared Function Get_index_module(_nom_fichier As String) As Integer

    End Function

End Class
End Namespace
