' Keeps process-wide lists of home inspection records in memory, each record kind pairing a plain
' data class with a holder class. Each holder keeps one Shared List field and exposes it through
' two properties that both read and write that same field, so assigning through either replaces
' the list seen by the other. The lists start as Nothing, and nothing in this file creates them,
' so a caller must assign a list before reading or adding items. Only C_Home_Inspection_Chiffrage
' can copy itself, through Clone.
Namespace Virtualisation

#Region "Home_Inspection"
    ''' <summary>
    ''' Record of four String values: ref, CommentsCode and Cout are auto-properties, while resumer
    ''' is stored in the explicit _resume field.
    ''' </summary>
    Friend Class C_Home_Inspection_Chiffrage
        Implements ICloneable

        ''' <summary>
        ''' Backing field for resumer; Clone reaches it only through that property.
        ''' </summary>
        Private _resume As String

        Public Sub New()

        End Sub
        Public Sub New(__ref As String, __CommentsCode As String, __resume As String, __cout As String)

        End Sub
        Public Property ref As String
        Public Property CommentsCode As String
        Public Property resumer As String
            Get
                Return _resume
            End Get
            Set(value As String)
                _resume = value
            End Set
        End Property
        Public Property Cout As String
        ''' <summary>
        ''' Builds the copy with the parameterless constructor, then copies all four properties one
        ''' by one. Strings are immutable, so the copy and the original share nothing that can
        ''' change. The result is typed Object, so callers need DirectCast to
        ''' C_Home_Inspection_Chiffrage to use its members.
        ''' </summary>
        Public Function Clone() As Object Implements ICloneable.Clone
            Dim c_Liste_Home_Inspection_Chiffrage As New C_Home_Inspection_Chiffrage

            c_Liste_Home_Inspection_Chiffrage.ref = Me.ref
            c_Liste_Home_Inspection_Chiffrage.CommentsCode = Me.CommentsCode
            ' Goes through the resumer setter, which stores the value in the copy's own _resume.
            c_Liste_Home_Inspection_Chiffrage.resumer = Me.resumer
            c_Liste_Home_Inspection_Chiffrage.Cout = Me.Cout

            Return c_Liste_Home_Inspection_Chiffrage
        End Function
    End Class
    Friend Class Liste_Home_Inspection_Chiffrage
        ''' <summary>
        ''' Shared, so there is one list per application domain for every caller. It stays Nothing
        ''' until one of the two setters below assigns it.
        ''' </summary>
        Private Shared _HomeInspection_Chiffrage As List(Of C_Home_Inspection_Chiffrage)
        Public Shared Sub Creer_Liste_Home_Inspection_Chiffrage()

        End Sub
        ''' <summary>
        ''' The getter hands out the stored reference itself, so items a caller adds or removes
        ''' change the list every other caller sees.
        ''' </summary>
        Public Shared Property Home_Inspection_Chiffrage() As List(Of C_Home_Inspection_Chiffrage)
            Get
                Return _HomeInspection_Chiffrage
            End Get
            Set(value As List(Of C_Home_Inspection_Chiffrage))
                _HomeInspection_Chiffrage = value
            End Set
        End Property
        ''' <summary>
        ''' Reads and writes the same field as Home_Inspection_Chiffrage, so the two properties
        ''' always return the same list.
        ''' </summary>
        Public Shared Property HomeInspection_Chiffrage_SansCreation() As List(Of C_Home_Inspection_Chiffrage)
            Get
                Return _HomeInspection_Chiffrage
            End Get
            Set(value As List(Of C_Home_Inspection_Chiffrage))
                _HomeInspection_Chiffrage = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Introduction record holding three String values, with no behaviour of its own.
    ''' </summary>
    Friend Class C_Home_Inspection_introduction
        Public Property ref As String

        Public Property CommentsCode As String

        Public Property Detail As String
    End Class
    Friend Class Liste_Home_Inspection_introduction
        ''' <summary>
        ''' One shared list for the whole application domain; it is Nothing until assigned through
        ''' either property.
        ''' </summary>
        Private Shared _Home_Inspection_introduction As List(Of C_Home_Inspection_introduction)
        Public Shared Sub Creer_Home_Inspection_introduction()

        End Sub
        Public Shared Property Home_Inspection_introduction() As List(Of C_Home_Inspection_introduction)
            Get
                Return _Home_Inspection_introduction
            End Get
            Set(value As List(Of C_Home_Inspection_introduction))
                _Home_Inspection_introduction = value
            End Set
        End Property
        ''' <summary>
        ''' Same field as Home_Inspection_introduction, so a set through either property replaces
        ''' the list both return.
        ''' </summary>
        Public Shared Property Home_Inspection_introduction_SansCreation() As List(Of C_Home_Inspection_introduction)
            Get
                Return _Home_Inspection_introduction
            End Get
            Set(value As List(Of C_Home_Inspection_introduction))
                _Home_Inspection_introduction = value
            End Set
        End Property
    End Class


    ''' <summary>
    ''' Limitations record with the same three String fields as C_Home_Inspection_introduction,
    ''' though it is a separate type.
    ''' </summary>
    Friend Class C_Home_Inspection_limitations
        Public Property ref As String

        Public Property CommentsCode As String

        Public Property Detail As String
    End Class
    Friend Class Liste_Home_Inspection_limitations
        ''' <summary>
        ''' Shared list, Nothing until assigned; both properties below read and write this single
        ''' field.
        ''' </summary>
        Private Shared _Home_Inspection_limitations As List(Of C_Home_Inspection_limitations)
        Public Shared Sub Creer_Home_Inspection_limitations()

        End Sub
        Public Shared Property Home_Inspection_limitations() As List(Of C_Home_Inspection_limitations)
            Get
                Return _Home_Inspection_limitations
            End Get
            Set(value As List(Of C_Home_Inspection_limitations))
                _Home_Inspection_limitations = value
            End Set
        End Property
        Public Shared Property Home_Inspection_limitations_SansCreation() As List(Of C_Home_Inspection_limitations)
            Get
                Return _Home_Inspection_limitations
            End Get
            Set(value As List(Of C_Home_Inspection_limitations))
                _Home_Inspection_limitations = value
            End Set
        End Property
    End Class


    ''' <summary>
    ''' Every field is String, including Price and the Chk_, Add_To_ and AlwaysADD fields. Any
    ''' numeric or yes/no meaning therefore comes from the code that fills or reads them, since
    ''' nothing here converts or checks values.
    ''' </summary>
    Friend Class C_Home_Inspection_commentaires
        Public Property ref As String
        Public Property Component As String
        Public Property CommentsCode As String
        Public Property Summary As String
        Public Property KeyWord As String
        Public Property Detail As String
        Public Property Add_To_4PT As String
        Public Property Add_To_WDO As String
        Public Property Add_To_WindMit As String
        Public Property Price As String
        Public Property Localisation As String
        Public Property Chk_Positiv As String
        Public Property Chk_Monitor As String
        Public Property Chk_Improvement As String
        Public Property Chk_Repare As String
        Public Property AlwaysADD As String
        Public Property AlwaysADDSection As String
        Public Property AlwaysADDIntactiv As String
    End Class
    Friend Class Liste_Home_Inspection_commentaires
        ''' <summary>
        ''' One list per application domain, Nothing until a setter assigns it.
        ''' </summary>
        Private Shared _Home_Inspection_commentaires As List(Of C_Home_Inspection_commentaires)
        Public Shared Sub Creer_Home_Inspection_commentaires()

        End Sub
        ''' <summary>
        ''' Returns the shared reference, so callers that edit items change them for everyone
        ''' holding the list.
        ''' </summary>
        Public Shared Property Home_Inspection_commentaires() As List(Of C_Home_Inspection_commentaires)
            Get
                Return _Home_Inspection_commentaires
            End Get
            Set(value As List(Of C_Home_Inspection_commentaires))
                _Home_Inspection_commentaires = value
            End Set
        End Property
        ''' <summary>
        ''' Shares its field with Home_Inspection_commentaires; setting either one replaces the list
        ''' for both.
        ''' </summary>
        Public Shared Property Home_Inspection_commentaires_SansCreation() As List(Of C_Home_Inspection_commentaires)
            Get
                Return _Home_Inspection_commentaires
            End Get
            Set(value As List(Of C_Home_Inspection_commentaires))
                _Home_Inspection_commentaires = value
            End Set
        End Property
    End Class


    ''' <summary>
    ''' The AutoComment fields match, by name, Summary, Price and the Add_To_ fields of
    ''' C_Home_Inspection_commentaires, but nothing in this class links the two types.
    ''' </summary>
    Friend Class C_Home_Inspection_description
        Public Property ref As String
        Public Property DescriptionCode As String
        Public Property Description As String
        Public Property AutoComment As String
        Public Property AutoCommentSummary As String
        Public Property AutoCommentPrice As String
        Public Property AutoCommentAdd_To_WindMit As String
        Public Property AutoCommentAdd_To_WDO As String
        Public Property AutoCommentAdd_To_4PT As String
    End Class
    Friend Class Liste_Home_Inspection_description
        ''' <summary>
        ''' Shared list, Nothing until assigned through either property.
        ''' </summary>
        Private Shared _Home_Inspection_description As List(Of C_Home_Inspection_description)
        Public Shared Sub Creer_Home_Inspection_description()

        End Sub
        Public Shared Property Home_Inspection_description() As List(Of C_Home_Inspection_description)
            Get
                Return _Home_Inspection_description
            End Get
            Set(value As List(Of C_Home_Inspection_description))
                _Home_Inspection_description = value
            End Set
        End Property
        ''' <summary>
        ''' Same field as Home_Inspection_description, so both properties always hold one list.
        ''' </summary>
        Public Shared Property Home_Inspection_description_SansCreation() As List(Of C_Home_Inspection_description)
            Get
                Return _Home_Inspection_description
            End Get
            Set(value As List(Of C_Home_Inspection_description))
                _Home_Inspection_description = value
            End Set
        End Property
    End Class
#End Region

End Namespace
