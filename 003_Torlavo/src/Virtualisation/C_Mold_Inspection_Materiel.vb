' Describes one entry of equipment as seven string values: ClefComposant, Name, Type_Mesure,
' Marque, Modele, Photo and Commentaires. Each sits in its own private field and is reached
' through a property whose Get returns it and whose Set overwrites it unchanged. Instances are
' kept in the shared list of Liste_Mold_Inspection_Materiel.
Namespace Virtualisation
Class C_Mold_Inspection_Materiel

    ''' <summary>
    ''' Stored as given; nothing in this class keeps the value unique across entries in the shared
    ''' list.
    ''' </summary>
    Private _ClefComposant As String
    Private _Name As String
    ''' <summary>
    ''' Free text; the class does not check it against the entries of the shared
    ''' C_Mold_Inspection_MaterielType list.
    ''' </summary>
    Private _Type_Mesure As String
    ''' <summary>
    ''' Free text; the class does not check it against the entries of the shared
    ''' C_Mold_Inspection_MaterielBrand list.
    ''' </summary>
    Private _Marque As String
    Private _Modele As String
    ''' <summary>
    ''' Plain string; the class neither opens nor checks whatever it names.
    ''' </summary>
    Private _Photo As String
    Private _Commentaires As String

    Public Sub New()

    End Sub

    Public Sub New(ByVal _composant As C_Mold_Inspection_Materiel)

    End Sub

    Public Sub New(ByVal _composant As C_Z_MoldInspection_Appareils)

    End Sub

    ''' <summary>
    ''' Returns and replaces the value with no comparison against other entries.
    ''' </summary>
    Public Property ClefComposant() As String
        Get
            Return Me._ClefComposant
        End Get
        Set(ByVal value As String)
            Me._ClefComposant = value
        End Set
    End Property

    Public Property Name() As String
        Get
            Return Me._Name
        End Get
        Set(ByVal value As String)
            Me._Name = value
        End Set
    End Property

    Public Property Type_Mesure() As String
        Get
            Return Me._Type_Mesure
        End Get
        Set(ByVal value As String)
            Me._Type_Mesure = value
        End Set
    End Property

    Public Property Marque() As String
        Get
            Return Me._Marque
        End Get
        Set(ByVal value As String)
            Me._Marque = value
        End Set
    End Property

    Public Property Modele() As String
        Get
            Return Me._Modele
        End Get
        Set(ByVal value As String)
            Me._Modele = value
        End Set
    End Property

    Public Property Photo() As String
        Get
            Return Me._Photo
        End Get
        Set(ByVal value As String)
            Me._Photo = value
        End Set
    End Property

    Public Property Commentaires() As String
        Get
            Return Me._Commentaires
        End Get
        Set(ByVal value As String)
            Me._Commentaires = value
        End Set
    End Property
  End Class
End Namespace
