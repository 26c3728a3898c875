' Holds one record of eight string values: ref, tableaux, Criteres, and five further columns from
' Presence to Amelioration. Each property reads or writes its backing field directly, with no
' validation or conversion. Records are collected in the shared list kept by
' Liste_Ascenseur_criteres.
Namespace Virtualisation
    Friend Class C_Ascenseur_criteres
        Private _ref As String
        Private _tableaux As String
        Private _Criteres As String
        Private _Presence As String
        Private _Realisation As String
        Private _Etat_conservation As String
        Private _Fonctionnement As String
        Private _Amelioration As String

        ''' <summary>
        ''' Leaves all eight fields Nothing. Callers using this form must fill them through the
        ''' properties, and reading a field that was never set gives Nothing rather than an empty
        ''' string.
        ''' </summary>
        Public Sub New()


        End Sub
        ''' <summary>
        ''' All eight parameters are String, so the compiler cannot catch swapped positional
        ''' arguments. Fields are assigned in parameter order, from ref first to Amelioration last.
        ''' </summary>
        Public Sub New(ByVal __ref As String, ByVal __tableaux As String, ByVal __Criteres As String, ByVal __Presence As String, ByVal __Realisation As String, ByVal __Etat_conservation As String, ByVal __Fonctionnement As String, ByVal __Amelioration As String)
            _ref = __ref
            _tableaux = __tableaux
            _Criteres = __Criteres
            _Presence = __Presence
            _Realisation = __Realisation
            _Etat_conservation = __Etat_conservation
            _Fonctionnement = __Fonctionnement
            _Amelioration = __Amelioration
        End Sub
        Public Property ref() As String
            Get
                Return _ref
            End Get
            Set(ByVal value As String)
                _ref = value
            End Set
        End Property
        Public Property tableaux() As String
            Get
                Return _tableaux
            End Get
            Set(ByVal value As String)
                _tableaux = value
            End Set
        End Property
        Public Property Criteres() As String
            Get
                Return _Criteres
            End Get
            Set(ByVal value As String)
                _Criteres = value
            End Set
        End Property
        ''' <summary>
        ''' Presence and the four properties after it hold free text, and nothing restricts them to
        ''' a fixed set of values.
        ''' </summary>
        Public Property Presence() As String
            Get
                Return _Presence
            End Get
            Set(ByVal value As String)
                _Presence = value
            End Set
        End Property
        Public Property Realisation() As String
            Get
                Return _Realisation
            End Get
            Set(ByVal value As String)
                _Realisation = value
            End Set
        End Property
        Public Property Etat_conservation() As String
            Get
                Return _Etat_conservation
            End Get
            Set(ByVal value As String)
                _Etat_conservation = value
            End Set
        End Property
        Public Property Fonctionnement() As String
            Get
                Return _Fonctionnement
            End Get
            Set(ByVal value As String)
                _Fonctionnement = value
            End Set
        End Property
        Public Property Amelioration() As String
            Get
                Return _Amelioration
            End Get
            Set(ByVal value As String)
                _Amelioration = value
            End Set
        End Property
    End Class
End Namespace
