' Groups the settings that a file open or save step needs. Each setting is a private field behind
' a read-write property that accepts any value without checks. The string settings start as
' Nothing, and the multiselect and restore-directory flags start as True. None of the four
' functions reads these settings, and each returns Nothing, so a caller must be ready for a null
' list or path.
Namespace Fonction_Communes
Friend Class C_OpenSaveFileDialog_Parametres


    Private _Filter As String
    Public Property Filter() As String
        Get
            Return _Filter
        End Get
        Set(ByVal value As String)
            _Filter = value
        End Set
    End Property

    Private _FileName As String
    Public Property FileName() As String
        Get
            Return _FileName
        End Get
        Set(ByVal value As String)
            _FileName = value
        End Set
    End Property

    Private _OutputFileNames As String
    Public Property OutputFileNames() As String
        Get
            Return _OutputFileNames
        End Get
        Set(ByVal value As String)
            _OutputFileNames = value
        End Set
    End Property

    ''' <summary>
    ''' Starts as True, so multiple selection stays on unless a caller sets it to False.
    ''' </summary>
    Private _Multiselect As Boolean = True
    Public Property Multiselect() As Boolean
        Get
            Return _Multiselect
        End Get
        Set(ByVal value As Boolean)
            _Multiselect = value
        End Set
    End Property

    Private _InitialDirectory As String
    Public Property InitialDirectory() As String
        Get
            Return _InitialDirectory
        End Get
        Set(ByVal value As String)
            _InitialDirectory = value
        End Set
    End Property

    ''' <summary>
    ''' Also starts as True, and only an explicit assignment of False changes it.
    ''' </summary>
    Private _RestoreDirectory As Boolean = True
    Public Property RestoreDirectory() As Boolean
        Get
            Return _RestoreDirectory
        End Get
        Set(ByVal value As Boolean)
            _RestoreDirectory = value
        End Set
    End Property

    Public Function Chargement_OpenDialog() As List(Of String)
        Return Nothing

    End Function

    Public Function Chargement_OpenDialog_FonctionOpenDialog_Windows() As List(Of String)
        Return Nothing

    End Function

    Public Function Sauvegarde_OpenDialog() As String
        Return Nothing

    End Function


    Public Function Sauvegarde_OpenDialog_FonctionOpenDialog_Windows() As String
        Return Nothing
    End Function


End Class
End Namespace
