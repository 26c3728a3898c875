Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Namespace Virtualisation
''' <summary>
''' One description entry for an internal report module. All three fields start as Nothing and keep
''' exactly what is assigned, with no checks.
''' </summary>
Class C_Mdl_Dev_Interne_description

    ''Private Property definitions
    Private _ref As String
    Private _DescriptionCode As String
    Private _Description As String
    Public Property [ref]() As String
        Get
            Return _ref
        End Get
        Set(ByVal value As String)
            _ref = value
        End Set
    End Property
    Public Property DescriptionCode() As String
        Get
            Return _DescriptionCode
        End Get
        Set(ByVal value As String)
            _DescriptionCode = value
        End Set
    End Property
    Public Property Description() As String
        Get
            Return _Description
        End Get
        Set(ByVal value As String)
            _Description = value
        End Set
    End Property

End Class

''' <summary>
''' These members take the module index as an argument rather than being repeated in each numbered
''' list class.
''' </summary>
Class Liste_MdlDevInterne_xxx_description

    Public Shared Function Creer_MdlDevInterne_xxx_description(ByVal _index As Integer) As DataTable

        Return Nothing

    End Function

    ''' <summary>
    ''' recupère l'index du module à partir du nom du fichier del'item qui se trouve dan la bdd
    ''' </summary>
    ''' <param name="_nom_fichier"></param>
    ''' <returns></returns>
    Public Shared Function Get_index_module(ByVal _nom_fichier As String) As Integer

        Return Nothing

    End Function

End Class

''' <summary>
''' The number in each class name is the module index. Classes 0 to 12 give the thirteen lists, and
''' each class holds only its own list.
''' </summary>
Class Liste_MdlDevInterne_0_description

    ''' <summary>
    ''' Shared, so every caller in the process sees the same single list. It stays Nothing until
    ''' something assigns it.
    ''' </summary>
    Private Shared _MdlDevInterne_0_description As List(Of C_Mdl_Dev_Interne_description)

    ''' <summary>
    ''' créer la liste des mdl_dev_internes
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared Sub Creer_MdlDevInterne_0_description()

    End Sub

    ''' <summary>
    ''' contient la liste de mdl_dev_internes
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared Property MdlDevInterne_0_description() As List(Of C_Mdl_Dev_Interne_description)
        Get
            ' Returns the last assigned list as it is and never creates one, so a caller can get
            ' Nothing.
            Return _MdlDevInterne_0_description
        End Get
        Set(ByVal value As List(Of C_Mdl_Dev_Interne_description))
            ' Only the shared reference changes. Code that already holds the old list keeps it,
            ' and later reads get the new one.
            _MdlDevInterne_0_description = value
        End Set
    End Property

    ''' <summary>
    ''' This auto-property has its own hidden shared field. It never mirrors
    ''' _MdlDevInterne_0_description, so the two can differ.
    ''' </summary>
    Public Shared Property MdlDevInterne_0_description_SansCreation As List(Of C_Mdl_Dev_Interne_description)
End Class

''' <summary>
''' Module 1 list, with the same rules as list 0, including the separate _SansCreation storage.
''' </summary>
Class Liste_MdlDevInterne_1_description

    Private Shared _MdlDevInterne_1_description As List(Of C_Mdl_Dev_Interne_description)

    ''' <summary>
    ''' créer la liste des mdl_dev_internes
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared Sub Creer_MdlDevInterne_1_description()
    End Sub

    ''' <summary>
    ''' contient la liste de mdl_dev_internes
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared Property MdlDevInterne_1_description() As List(Of C_Mdl_Dev_Interne_description)
        Get
            Return _MdlDevInterne_1_description
        End Get
        Set(ByVal value As List(Of C_Mdl_Dev_Interne_description))
            _MdlDevInterne_1_description = value
        End Set
    End Property

    Public Shared Property MdlDevInterne_1_description_SansCreation As List(Of C_Mdl_Dev_Interne_description)
End Class
''' <summary>
''' Module 2 list, with the same rules as list 0, including the separate _SansCreation storage.
''' </summary>
Class Liste_MdlDevInterne_2_description

    Private Shared _MdlDevInterne_2_description As List(Of C_Mdl_Dev_Interne_description)

    ''' <summary>
    ''' créer la liste des mdl_dev_internes
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared Sub Creer_MdlDevInterne_2_description()

    End Sub

    ''' <summary>
    ''' contient la liste de mdl_dev_internes
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared Property MdlDevInterne_2_description() As List(Of C_Mdl_Dev_Interne_description)
        Get
            Return _MdlDevInterne_2_description
        End Get
        Set(ByVal value As List(Of C_Mdl_Dev_Interne_description))
            _MdlDevInterne_2_description = value
        End Set
    End Property

    Public Shared Property MdlDevInterne_2_description_SansCreation As List(Of C_Mdl_Dev_Interne_description)
End Class
''' <summary>
''' Module 3 list, with the same rules as list 0, including the separate _SansCreation storage.
''' </summary>
Class Liste_MdlDevInterne_3_description

    Private Shared _MdlDevInterne_3_description As List(Of C_Mdl_Dev_Interne_description)

    ''' <summary>
    ''' créer la liste des mdl_dev_internes
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared Sub Creer_MdlDevInterne_3_description()

    End Sub

    ''' <summary>
    ''' contient la liste de mdl_dev_internes
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared Property MdlDevInterne_3_description() As List(Of C_Mdl_Dev_Interne_description)
        Get
            Return _MdlDevInterne_3_description
        End Get
        Set(ByVal value As List(Of C_Mdl_Dev_Interne_description))
            _MdlDevInterne_3_description = value
        End Set
    End Property

    Public Shared Property MdlDevInterne_3_description_SansCreation As List(Of C_Mdl_Dev_Interne_description)
End Class
''' <summary>
''' Module 4 list, with the same rules as list 0, including the separate _SansCreation storage.
''' </summary>
Class Liste_MdlDevInterne_4_description

    Private Shared _MdlDevInterne_4_description As List(Of C_Mdl_Dev_Interne_description)

    ''' <summary>
    ''' créer la liste des mdl_dev_internes
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared Sub Creer_MdlDevInterne_4_description()

    End Sub

    ''' <summary>
    ''' contient la liste de mdl_dev_internes
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared Property MdlDevInterne_4_description() As List(Of C_Mdl_Dev_Interne_description)
        Get
            Return _MdlDevInterne_4_description
        End Get
        Set(ByVal value As List(Of C_Mdl_Dev_Interne_description))
            _MdlDevInterne_4_description = value
        End Set
    End Property

    Public Shared Property MdlDevInterne_4_description_SansCreation As List(Of C_Mdl_Dev_Interne_description)
End Class
''' <summary>
''' Module 5 list, with the same rules as list 0, including the separate _SansCreation storage.
''' </summary>
Class Liste_MdlDevInterne_5_description

    Private Shared _MdlDevInterne_5_description As List(Of C_Mdl_Dev_Interne_description)

    ''' <summary>
    ''' créer la liste des mdl_dev_internes
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared Sub Creer_MdlDevInterne_5_description()

    End Sub

    ''' <summary>
    ''' contient la liste de mdl_dev_internes
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared Property MdlDevInterne_5_description() As List(Of C_Mdl_Dev_Interne_description)
        Get
            Return _MdlDevInterne_5_description
        End Get
        Set(ByVal value As List(Of C_Mdl_Dev_Interne_description))
            _MdlDevInterne_5_description = value
        End Set
    End Property

    Public Shared Property MdlDevInterne_5_description_SansCreation As List(Of C_Mdl_Dev_Interne_description)
End Class
''' <summary>
''' Module 6 list, with the same rules as list 0, including the separate _SansCreation storage.
''' </summary>
Class Liste_MdlDevInterne_6_description

    Private Shared _MdlDevInterne_6_description As List(Of C_Mdl_Dev_Interne_description)

    ''' <summary>
    ''' créer la liste des mdl_dev_internes
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared Sub Creer_MdlDevInterne_6_description()

    End Sub

    ''' <summary>
    ''' contient la liste de mdl_dev_internes
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared Property MdlDevInterne_6_description() As List(Of C_Mdl_Dev_Interne_description)
        Get
            Return _MdlDevInterne_6_description
        End Get
        Set(ByVal value As List(Of C_Mdl_Dev_Interne_description))
            _MdlDevInterne_6_description = value
        End Set
    End Property

    Public Shared Property MdlDevInterne_6_description_SansCreation As List(Of C_Mdl_Dev_Interne_description)
End Class
''' <summary>
''' Module 7 list, with the same rules as list 0, including the separate _SansCreation storage.
''' </summary>
Class Liste_MdlDevInterne_7_description

    Private Shared _MdlDevInterne_7_description As List(Of C_Mdl_Dev_Interne_description)

    ''' <summary>
    ''' créer la liste des mdl_dev_internes
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared Sub Creer_MdlDevInterne_7_description()

    End Sub

    ''' <summary>
    ''' contient la liste de mdl_dev_internes
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared Property MdlDevInterne_7_description() As List(Of C_Mdl_Dev_Interne_description)
        Get
            Return _MdlDevInterne_7_description
        End Get
        Set(ByVal value As List(Of C_Mdl_Dev_Interne_description))
            _MdlDevInterne_7_description = value
        End Set
    End Property

    Public Shared Property MdlDevInterne_7_description_SansCreation As List(Of C_Mdl_Dev_Interne_description)
End Class
''' <summary>
''' Module 8 list, with the same rules as list 0, including the separate _SansCreation storage.
''' </summary>
Class Liste_MdlDevInterne_8_description

    Private Shared _MdlDevInterne_8_description As List(Of C_Mdl_Dev_Interne_description)

    ''' <summary>
    ''' créer la liste des mdl_dev_internes
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared Sub Creer_MdlDevInterne_8_description()

    End Sub

    ''' <summary>
    ''' contient la liste de mdl_dev_internes
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared Property MdlDevInterne_8_description() As List(Of C_Mdl_Dev_Interne_description)
        Get
            Return _MdlDevInterne_8_description
        End Get
        Set(ByVal value As List(Of C_Mdl_Dev_Interne_description))
            _MdlDevInterne_8_description = value
        End Set
    End Property

    Public Shared Property MdlDevInterne_8_description_SansCreation As List(Of C_Mdl_Dev_Interne_description)
End Class
''' <summary>
''' Module 9 list, with the same rules as list 0, including the separate _SansCreation storage.
''' </summary>
Class Liste_MdlDevInterne_9_description

    Private Shared _MdlDevInterne_9_description As List(Of C_Mdl_Dev_Interne_description)

    ''' <summary>
    ''' créer la liste des mdl_dev_internes
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared Sub Creer_MdlDevInterne_9_description()

    End Sub

    ''' <summary>
    ''' contient la liste de mdl_dev_internes
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared Property MdlDevInterne_9_description() As List(Of C_Mdl_Dev_Interne_description)
        Get
            Return _MdlDevInterne_9_description
        End Get
        Set(ByVal value As List(Of C_Mdl_Dev_Interne_description))
            _MdlDevInterne_9_description = value
        End Set
    End Property

    Public Shared Property MdlDevInterne_9_description_SansCreation As List(Of C_Mdl_Dev_Interne_description)

End Class
''' <summary>
''' Module 10 list, with the same rules as list 0, including the separate _SansCreation storage.
''' </summary>
Class Liste_MdlDevInterne_10_description

    Private Shared _MdlDevInterne_10_description As List(Of C_Mdl_Dev_Interne_description)

    ''' <summary>
    ''' créer la liste des mdl_dev_internes
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared Sub Creer_MdlDevInterne_10_description()

    End Sub

    ''' <summary>
    ''' contient la liste de mdl_dev_internes
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared Property MdlDevInterne_10_description() As List(Of C_Mdl_Dev_Interne_description)
        Get
            Return _MdlDevInterne_10_description
        End Get
        Set(ByVal value As List(Of C_Mdl_Dev_Interne_description))
            _MdlDevInterne_10_description = value
        End Set
    End Property

    Public Shared Property MdlDevInterne_10_description_SansCreation As List(Of C_Mdl_Dev_Interne_description)

End Class
''' <summary>
''' Module 11 list, with the same rules as list 0, including the separate _SansCreation storage.
''' </summary>
Class Liste_MdlDevInterne_11_description

    Private Shared _MdlDevInterne_11_description As List(Of C_Mdl_Dev_Interne_description)

    ''' <summary>
    ''' créer la liste des mdl_dev_internes
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared Sub Creer_MdlDevInterne_11_description()

    End Sub

    ''' <summary>
    ''' contient la liste de mdl_dev_internes
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared Property MdlDevInterne_11_description() As List(Of C_Mdl_Dev_Interne_description)
        Get
            Return _MdlDevInterne_11_description
        End Get
        Set(ByVal value As List(Of C_Mdl_Dev_Interne_description))
            _MdlDevInterne_11_description = value
        End Set
    End Property

    Public Shared Property MdlDevInterne_11_description_SansCreation As List(Of C_Mdl_Dev_Interne_description)

End Class
''' <summary>
''' Module 12 list, with the same rules as list 0, including the separate _SansCreation storage.
''' </summary>
Class Liste_MdlDevInterne_12_description

    Private Shared _MdlDevInterne_12_description As List(Of C_Mdl_Dev_Interne_description)

    ''' <summary>
    ''' créer la liste des mdl_dev_internes
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared Sub Creer_MdlDevInterne_12_description()

    End Sub

    ''' <summary>
    ''' contient la liste de mdl_dev_internes
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared Property MdlDevInterne_12_description() As List(Of C_Mdl_Dev_Interne_description)
        Get
            Return _MdlDevInterne_12_description
        End Get
        Set(ByVal value As List(Of C_Mdl_Dev_Interne_description))
            _MdlDevInterne_12_description = value
        End Set
    End Property

    Public Shared Property MdlDevInterne_12_description_SansCreation As List(Of C_Mdl_Dev_Interne_description)

End Class

End Namespace
