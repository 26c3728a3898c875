' Five classes, suffixed ES, US, CA, MX and EN, each keep a quoted name string and a list of
' C_General_CP. Each also exposes Creer_General_CP, Sauver_Base_Ville_Specifique and a General_CP
' property typed as that list. All their members are Shared, so each class holds a single copy of
' its state for the whole process, and every caller sees that copy. The classes share nothing with
' one another, and they differ only in the integer passed to L3hoFlcqP6.
Imports System.IO.File
Imports GemBox.Spreadsheet

Namespace Virtualisation
Class Liste_General_CP_ES

    ''' <summary>
    ''' In VB """" is a one-character string holding a double quote, so the value returned by
    ''' L3hoFlcqP6 is stored with a quote on each side: a returned abc becomes "abc". The call runs
    ''' once, when this class's Shared fields are first initialized.
    ''' </summary>
    Private Shared nom_bdd_cp As String = """" & dxhImER55zB6QNCtWa.prXoP4RuYp.L3hoFlcqP6(614074) & """"
    Public Shared Sub Creer_General_CP()


    End Sub
    ''' <summary>
    ''' A Shared List field is Nothing until something assigns it, and there is one such list per
    ''' class for the whole process.
    ''' </summary>
    Private Shared _General_CP As List(Of C_General_CP)
    Public Shared Sub Sauver_Base_Ville_Specifique(__General_CP As List(Of C_General_CP))

    End Sub
    Public Shared Property General_CP As List(Of C_General_CP)
        Get


        End Get
        Set(ByVal value As List(Of C_General_CP))

        End Set
    End Property
End Class
Class Liste_General_CP_US

    Private Shared nom_bdd_cp As String = """" & dxhImER55zB6QNCtWa.prXoP4RuYp.L3hoFlcqP6(614114) & """"
    Public Shared Sub Creer_General_CP()


    End Sub
    Private Shared _General_CP As List(Of C_General_CP)
    Public Shared Sub Sauver_Base_Ville_Specifique(__General_CP As List(Of C_General_CP))

    End Sub
    Public Shared Property General_CP As List(Of C_General_CP)
        Get


        End Get
        Set(ByVal value As List(Of C_General_CP))

        End Set
    End Property
End Class
Class Liste_General_CP_CA

    Private Shared nom_bdd_cp As String = """" & dxhImER55zB6QNCtWa.prXoP4RuYp.L3hoFlcqP6(614154) & """"
    Public Shared Sub Creer_General_CP()


    End Sub
    Private Shared _General_CP As List(Of C_General_CP)
    Public Shared Sub Sauver_Base_Ville_Specifique(__General_CP As List(Of C_General_CP))

    End Sub
    Public Shared Property General_CP As List(Of C_General_CP)
        Get


        End Get
        Set(ByVal value As List(Of C_General_CP))

        End Set
    End Property
End Class
Class Liste_General_CP_MX

    Private Shared nom_bdd_cp As String = """" & dxhImER55zB6QNCtWa.prXoP4RuYp.L3hoFlcqP6(614194) & """"
    Public Shared Sub Creer_General_CP()


    End Sub
    Private Shared _General_CP As List(Of C_General_CP)
    Public Shared Sub Sauver_Base_Ville_Specifique(__General_CP As List(Of C_General_CP))

    End Sub
    Public Shared Property General_CP As List(Of C_General_CP)
        Get


        End Get
        Set(ByVal value As List(Of C_General_CP))

        End Set
    End Property
End Class
Class Liste_General_CP_EN

    ''' <summary>
    ''' This name is built the same way as the other four classes' names but from a different
    ''' argument, so this class keeps its own quoted name.
    ''' </summary>
    Private Shared nom_bdd_cp As String = """" & dxhImER55zB6QNCtWa.prXoP4RuYp.L3hoFlcqP6(614234) & """"
    Public Shared Sub Creer_General_CP()


    End Sub
    Private Shared _General_CP As List(Of C_General_CP)
    Public Shared Sub Sauver_Base_Ville_Specifique(__General_CP As List(Of C_General_CP))

    End Sub
    Public Shared Property General_CP As List(Of C_General_CP)
        Get


        End Get
        Set(ByVal value As List(Of C_General_CP))

        End Set
    End Property
End Class
End Namespace
