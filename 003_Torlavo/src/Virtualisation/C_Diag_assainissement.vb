' Holds one row of data as a mutable record: a Long reference plus seven free-text String fields,
' stored in the shared list of Liste_Diag_assainissement. The empty constructor leaves the
' reference at 0 and every string Nothing. The eight-argument constructor copies its arguments
' into the fields in declaration order.
Namespace Virtualisation

Class C_Diag_assainissement
    ''' <summary>
    ''' This is the only numeric field, and it is a Long, so references beyond the Integer range
    ''' fit.
    ''' </summary>
    Private _ref As Long
    Private _tableaux As String
    Private _Criteres As String
    Private _Presence As String
    Private _Realisation As String
    Private _Etat_conservation As String
    Private _Fonctionnement As String
    Private _Amelioration As String

    Sub New()
    End Sub
    ''' <summary>
    ''' The arguments are positional, and every one after the first is a String, so two swapped
    ''' arguments still compile. Pass them in the order the fields are declared.
    ''' </summary>
    Sub New(__ref As Long,
            __tableaux As String,
            __Criteres As String,
            __Presence As String,
            __Realisation As String,
            __Etat_conservation As String,
            __Fonctionnement As String,
            __Amelioration As String)

        _ref = __ref
        _tableaux = __tableaux
        _Criteres = __Criteres
        _Presence = __Presence
        _Realisation = __Realisation
        _Etat_conservation = __Etat_conservation
        _Fonctionnement = __Fonctionnement
        _Amelioration = __Amelioration

    End Sub

    ''' <summary>
    ''' Like the seven String properties below, the getter and setter pass the value straight
    ''' through, with no validation or trimming.
    ''' </summary>
    Public Property ref As Long
        Get
            Return _ref
        End Get
        Set(value As Long)
            _ref = value
        End Set
    End Property
    Public Property tableaux As String
        Get
            Return _tableaux
        End Get
        Set(value As String)
            _tableaux = value
        End Set
    End Property
    Public Property Criteres As String
        Get
            Return _Criteres
        End Get
        Set(value As String)
            _Criteres = value
        End Set
    End Property
    Public Property Presence As String
        Get
            Return _Presence
        End Get
        Set(value As String)
            _Presence = value
        End Set
    End Property
    Public Property Realisation As String
        Get
            Return _Realisation
        End Get
        Set(value As String)
            _Realisation = value
        End Set
    End Property
    Public Property Etat_conservation As String
        Get
            Return _Etat_conservation
        End Get
        Set(value As String)
            _Etat_conservation = value
        End Set
    End Property
    Public Property Fonctionnement As String
        Get
            Return _Fonctionnement
        End Get
        Set(value As String)
            _Fonctionnement = value
        End Set
    End Property
    Public Property Amelioration As String
        Get
            Return _Amelioration
        End Get
        Set(value As String)
            _Amelioration = value
        End Set
    End Property
End Class
End Namespace
