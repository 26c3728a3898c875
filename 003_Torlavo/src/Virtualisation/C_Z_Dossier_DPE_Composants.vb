' Holds one component record: an element code and name, a surface, several description texts, an
' energy, losses, several XML texts and two keys. The only behaviour is the copy constructor,
' which duplicates a record field by field. Every copied field is a String or a Double, so later
' property changes on one object do not show in the other.
Imports VB = Microsoft.VisualBasic

Namespace Virtualisation
Public Class C_Z_Dossier_DPE_Composants

#Region "Attributs-propriétés"
	Private Const C_Nom_de_la_table As String = "Z_Dossier_DPE_Composants"

	Private _Elements As String
	Public Property Elements() As String
		Get
			Return Me._Elements
		End Get
		Set(ByVal Value As String)
			Me._Elements = Value
		End Set
	End Property

	Private _Elements_nom As String
	Public Property Elements_nom() As String
		Get
			Return Me._Elements_nom
		End Get
		Set(ByVal Value As String)
			Me._Elements_nom = Value
		End Set
	End Property

	''' <summary>
	''' Surface is the only numeric field and defaults to 0; Deperditions is stored as text, not as
	''' a number.
	''' </summary>
	Private _Surface As Double
	Public Property Surface() As Double
		Get
			Return Me._Surface
		End Get
		Set(ByVal Value As Double)
			Me._Surface = Value
		End Set
	End Property

	Private _Descriptions As String
	Public Property Descriptions() As String
		Get
			Return Me._Descriptions
		End Get
		Set(ByVal Value As String)
			Me._Descriptions = Value
		End Set
	End Property

	Private _Descriptions_fiche_technique As String
	Public Property Descriptions_fiche_technique() As String
		Get
			Return Me._Descriptions_fiche_technique
		End Get
		Set(ByVal Value As String)
			Me._Descriptions_fiche_technique = Value
		End Set
	End Property

	Private _Descriptions_fiche_technique_supp As String
	Public Property Descriptions_fiche_technique_supp() As String
		Get
			Return Me._Descriptions_fiche_technique_supp
		End Get
		Set(ByVal Value As String)
			Me._Descriptions_fiche_technique_supp = Value
		End Set
	End Property

	Private _Descriptions_photo As String
	Public Property Descriptions_photo() As String
		Get
			Return Me._Descriptions_photo
		End Get
		Set(ByVal Value As String)
			Me._Descriptions_photo = Value
		End Set
	End Property

	Private _Energie As String
	Public Property Energie() As String
		Get
			Return Me._Energie
		End Get
		Set(ByVal Value As String)
			Me._Energie = Value
		End Set
	End Property

	Private _Deperditions As String
	Public Property Deperditions() As String
		Get
			Return Me._Deperditions
		End Get
		Set(ByVal Value As String)
			Me._Deperditions = Value
		End Set
	End Property

	''' <summary>
	''' XML and the four XML_ properties below are kept as raw strings; nothing in this class parses
	''' or checks them, so any content is stored exactly as given.
	''' </summary>
	Private _XML As String
	Public Property XML() As String
		Get
			Return Me._XML
		End Get
		Set(ByVal Value As String)
			Me._XML = Value
		End Set
	End Property

	Private _XML_bkp_2012 As String
	Public Property XML_bkp_2012() As String
		Get
			Return Me._XML_bkp_2012
		End Get
		Set(ByVal Value As String)
			Me._XML_bkp_2012 = Value
		End Set
	End Property

	Private _XML_avant_modif As String
	Public Property XML_avant_modif() As String
		Get
			Return Me._XML_avant_modif
		End Get
		Set(ByVal Value As String)
			Me._XML_avant_modif = Value
		End Set
	End Property

	Private _XML_modif_faites As String
	Public Property XML_modif_faites() As String
		Get
			Return Me._XML_modif_faites
		End Get
		Set(ByVal Value As String)
			Me._XML_modif_faites = Value
		End Set
	End Property

	Private _XML_Resultat As String
	Public Property XML_Resultat() As String
		Get
			Return Me._XML_Resultat
		End Get
		Set(ByVal Value As String)
			Me._XML_Resultat = Value
		End Set
	End Property

	''' <summary>
	''' Clef and Clef_groupe_composant are separate values, and nothing in this class ties one to
	''' the other.
	''' </summary>
	Private _Clef As String
	Public Property Clef() As String
		Get
			Return Me._Clef
		End Get
		Set(ByVal Value As String)
			Me._Clef = Value
		End Set
	End Property

	''' <summary>
	''' C_Z_DPE_2012_Calcul_Details also carries a Clef_groupe_composant string, and the copy
	''' constructors of both classes copy it unchanged.
	''' </summary>
	Private _Clef_groupe_composant As String
	Public Property Clef_groupe_composant() As String
		Get
			Return Me._Clef_groupe_composant
		End Get
		Set(ByVal Value As String)
			Me._Clef_groupe_composant = Value
		End Set
	End Property

	' Code of the heating / hot-water use of an installation ("01" to "04"), read by 031's C_Calcul_DPE_DLL_Gouv.
	Public Property chauffage_ecs_u As String

#End Region

#Region "Constructeurs"
	''' <summary>
	''' Leaves every string Nothing and Surface at 0.
	''' </summary>
	Public Sub New()

	End Sub

	''' <summary>
	''' Copies the sixteen declared properties one by one; chauffage_ecs_u is not copied and stays
	''' Nothing in the new object. A Nothing argument raises NullReferenceException on the first
	''' read.
	''' </summary>
	Public Sub New(_C_Z_Dossier_DPE_Composants As C_Z_Dossier_DPE_Composants)
		Me.Elements = _C_Z_Dossier_DPE_Composants.Elements
		Me.Elements_nom = _C_Z_Dossier_DPE_Composants.Elements_nom
		Me.Surface = _C_Z_Dossier_DPE_Composants.Surface
		Me.Descriptions = _C_Z_Dossier_DPE_Composants.Descriptions
		Me.Descriptions_fiche_technique = _C_Z_Dossier_DPE_Composants.Descriptions_fiche_technique
		Me.Descriptions_fiche_technique_supp = _C_Z_Dossier_DPE_Composants.Descriptions_fiche_technique_supp
		Me.Descriptions_photo = _C_Z_Dossier_DPE_Composants.Descriptions_photo
		Me.Energie = _C_Z_Dossier_DPE_Composants.Energie
		Me.Deperditions = _C_Z_Dossier_DPE_Composants.Deperditions
		Me.XML = _C_Z_Dossier_DPE_Composants.XML
		Me.XML_bkp_2012 = _C_Z_Dossier_DPE_Composants.XML_bkp_2012
		Me.XML_avant_modif = _C_Z_Dossier_DPE_Composants.XML_avant_modif
		Me.XML_modif_faites = _C_Z_Dossier_DPE_Composants.XML_modif_faites
		Me.XML_Resultat = _C_Z_Dossier_DPE_Composants.XML_Resultat
		Me.Clef = _C_Z_Dossier_DPE_Composants.Clef
		Me.Clef_groupe_composant = _C_Z_Dossier_DPE_Composants.Clef_groupe_composant
	End Sub
#End Region

End Class
End Namespace
