' Carries one row of values in private fields, each exposed by a property whose Get returns the
' field and whose Set overwrites it directly. No setter validates, trims or converts, so any
' string, including Nothing or an empty one, is kept as given. Two fields, ref and numero, are
' Long and read 0 until assigned. Every other field is a String that reads Nothing until set.
' Instances are held in the shared list of Liste_Hotels_M_Criteres_2022, and the class declares
' ICloneable.
Imports System.Math
Namespace Virtualisation
Class C_Hotels_M_Criteres_2022
	Implements ICloneable

	''' <summary>
	''' Long value that reads 0 on a new instance until ref is assigned; negative values are kept as
	''' given.
	''' </summary>
	Private _ref As Long
	Private _Chapitre As String
	''' <summary>
	''' Stored apart from _N_crietere; the class never compares or links the two strings.
	''' </summary>
	Private _N_crietere_doublon As String
	Private _N_crietere As String
	Private _Criteres As String
	Private _Status As String
	''' <summary>
	''' Kept as a String, so nothing here parses or totals it; a caller doing arithmetic must
	''' convert it and handle text that is not a number.
	''' </summary>
	Private _Points As String
	''' <summary>
	''' Hotel_1 through Hotel_5 are five separate String fields, each with its own property; the
	''' class holds no count or collection of them, so another column needs another field and
	''' property.
	''' </summary>
	Private _Hotel_1 As String
	Private _Hotel_2 As String
	Private _Hotel_3 As String
	Private _Hotel_4 As String
	Private _Hotel_5 As String
	Private _Precisions As String
	''' <summary>
	''' Second Long value, independent of _ref; it also reads 0 until set.
	''' </summary>
	Private _numero As Long
	Private _Details As String
	Private _Decalage As String
	Private _visite_mystere As String
	Private _chambre as String
	Public Sub New()


	End Sub


	Public Sub New(ByVal __ref As Long, ByVal __Chapitre As String, ByVal __N_crietere_doublon As String, ByVal __N_crietere As String, ByVal __Criteres As String, ByVal __Status As String, ByVal __Points As String, ByVal __Hotel_1 As String, ByVal __Hotel_2 As String, ByVal __Hotel_3 As String, ByVal __Hotel_4 As String, ByVal __Hotel_5 As String, ByVal __Précisions As String, ByVal __numero As Long, ByVal __Details As String, ByVal __Decalage As String, ByVal __visite_mystere As String, ByVal __chambre As String)

	End Sub
	''' <summary>
	''' Passes the Long straight through in both directions, so any value in the Long range is
	''' accepted.
	''' </summary>
	Public Property ref() As Long
		Get
			Return Me._ref
		End Get
		Set(ByVal value As Long)
			Me._ref = value
		End Set
	End Property


	Public Property Chapitre() As String
		Get
			Return Me._Chapitre
		End Get
		Set(ByVal value As String)
			Me._Chapitre = value
		End Set
	End Property

	Public Property N_crietere_doublon() As String
		Get
			Return Me._N_crietere_doublon
		End Get
		Set(ByVal value As String)
			Me._N_crietere_doublon = value
		End Set
	End Property

	Public Property N_crietere() As String
		Get
			Return Me._N_crietere
		End Get
		Set(ByVal value As String)
			Me._N_crietere = value
		End Set
	End Property

	Public Property Criteres() As String
		Get
			Return Me._Criteres
		End Get
		Set(ByVal value As String)
			Me._Criteres = value
		End Set
	End Property

	Public Property Status() As String
		Get
			Return Me._Status
		End Get
		Set(ByVal value As String)
			Me._Status = value
		End Set
	End Property

	''' <summary>
	''' Returns and stores the text form of Points unchanged.
	''' </summary>
	Public Property Points() As String
		Get
			Return Me._Points
		End Get
		Set(ByVal value As String)
			Me._Points = value
		End Set
	End Property

	Public Property Hotel_1() As String
		Get
			Return Me._Hotel_1
		End Get
		Set(ByVal value As String)
			Me._Hotel_1 = value
		End Set
	End Property

	Public Property Hotel_2() As String
		Get
			Return Me._Hotel_2
		End Get
		Set(ByVal value As String)
			Me._Hotel_2 = value
		End Set
	End Property

	Public Property Hotel_3() As String
		Get
			Return Me._Hotel_3
		End Get
		Set(ByVal value As String)
			Me._Hotel_3 = value
		End Set
	End Property

	Public Property Hotel_4() As String
		Get
			Return Me._Hotel_4
		End Get
		Set(ByVal value As String)
			Me._Hotel_4 = value
		End Set
	End Property

	Public Property Hotel_5() As String
		Get
			Return Me._Hotel_5
		End Get
		Set(ByVal value As String)
			Me._Hotel_5 = value
		End Set
	End Property

	Public Property Precisions() As String
		Get
			Return Me._Precisions
		End Get
		Set(ByVal value As String)
			Me._Precisions = value
		End Set
	End Property

	Public Property numero() As Long
		Get
			Return Me._numero
		End Get
		Set(ByVal value As Long)
			Me._numero = value
		End Set
	End Property

	Public Property Details() As String
		Get
			Return Me._Details
		End Get
		Set(ByVal value As String)
			Me._Details = value
		End Set
	End Property

	''' <summary>
	''' Decalage is stored as text, so no offset is computed or applied by this class.
	''' </summary>
	Public Property Decalage() As String
		Get
			Return Me._Decalage
		End Get
		Set(ByVal value As String)
			Me._Decalage = value
		End Set
	End Property


	''' <summary>
	''' Holds the string as given; a Nothing value passes through the getter unchanged.
	''' </summary>
	Public Property visite_mystere() As String
		Get
			Return Me._visite_mystere
		End Get
		Set(ByVal value As String)
			Me._visite_mystere = value
		End Set
	End Property

	Public Property chambre() As String
		Get
			Return Me._chambre
		End Get
		Set(ByVal value As String)
			Me._chambre = value
		End Set
	End Property

	Public Function Clone() As Object Implements ICloneable.Clone
		Return Nothing
	End Function

End Class
End Namespace
