' Describes each entry by a name, a bitmap and a Boolean Supprime value, and keeps all entries in
' one shared list that any code reads or replaces through static members. Creer_Etat_Dossier swaps
' in a new empty list, so references taken from Etat_Dossier before that call still point at the
' old list.
Namespace Virtualisation
    Friend Class C_Base_centrale_Etat_Dossier
        Private _Nom As String
        Private _Image As System.Drawing.Bitmap
        Private _Supprime As Boolean

        Sub New()

        End Sub

        ''' <summary>
        ''' Supprime defaults to False when omitted. The bitmap reference is stored as passed, so
        ''' the caller and the entry share one Bitmap.
        ''' </summary>
        Sub New(ByVal __Nom As String, ByVal __Image As Bitmap, Optional ByVal __Supprime As Boolean = False)
            _Nom = __Nom
            _Image = __Image
            _Supprime = __Supprime


        End Sub

        Property Nom As String
            Get
                Return _Nom
            End Get
            Set(ByVal value As String)
                _Nom = value
            End Set
        End Property
        Property Image As System.Drawing.Bitmap
            Get
                Return _Image
            End Get
            Set(ByVal value As System.Drawing.Bitmap)
                _Image = value
            End Set
        End Property
        Property Supprime As Boolean
            Get
                Return _Supprime
            End Get
            Set(value As Boolean)
                _Supprime = value
            End Set
        End Property
    End Class

    Friend Class Liste_C_Base_centrale_Etat_Dossier

        ''' <summary>
        ''' This is initialised when the type loads, so Etat_Dossier returns an empty list rather
        ''' than Nothing even before Creer_Etat_Dossier runs.
        ''' </summary>
        Private Shared _Etat_Dossier As New Generic.List(Of C_Base_centrale_Etat_Dossier)
        Public Shared Sub Creer_Etat_Dossier()
            _Etat_Dossier = New List(Of C_Base_centrale_Etat_Dossier)
        End Sub
        Public Shared Property Etat_Dossier As List(Of C_Base_centrale_Etat_Dossier)
            Get
                Return _Etat_Dossier
            End Get
            Set(ByVal value As List(Of C_Base_centrale_Etat_Dossier))
                _Etat_Dossier = value
            End Set
        End Property
    End Class
End Namespace
