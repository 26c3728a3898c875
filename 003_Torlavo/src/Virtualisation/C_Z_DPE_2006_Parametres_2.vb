' Carries one row of text values: a Type, a Conso and ten generic slots, Data_1 to Data_10. Each
' value is exposed through a plain get/set property with no checks between fields. The class
' performs no calculation and only holds what its callers set.
Imports VB = Microsoft.VisualBasic

Namespace Virtualisation
Public Class C_Z_DPE_2006_Parametres_2

#Region "Attributs-propriétés"
	Private Const C_Nom_de_la_table As String = "Z_DPE_2006_Parametres_2"

	Private _Type As String
	''' <summary>
	''' Type and Conso are stored as given, with no trimming, validation or derived value.
	''' </summary>
	Public Property Type() As String
		Get
			Return Me._Type
		End Get
		Set(ByVal Value As String)
			Me._Type = Value
		End Set
	End Property

	Private _Conso As String
	Public Property Conso() As String
		Get
			Return Me._Conso
		End Get
		Set(ByVal Value As String)
			Me._Conso = Value
		End Set
	End Property

	''' <summary>
	''' Data_1 through Data_10 are all String, so any numeric content has to be converted by the
	''' code that reads them, and a slot that was never set reads as Nothing.
	''' </summary>
	Private _Data_1 As String
	Public Property Data_1() As String
		Get
			Return Me._Data_1
		End Get
		Set(ByVal Value As String)
			Me._Data_1 = Value
		End Set
	End Property

	Private _Data_2 As String
	Public Property Data_2() As String
		Get
			Return Me._Data_2
		End Get
		Set(ByVal Value As String)
			Me._Data_2 = Value
		End Set
	End Property

	Private _Data_3 As String
	Public Property Data_3() As String
		Get
			Return Me._Data_3
		End Get
		Set(ByVal Value As String)
			Me._Data_3 = Value
		End Set
	End Property

	Private _Data_4 As String
	Public Property Data_4() As String
		Get
			Return Me._Data_4
		End Get
		Set(ByVal Value As String)
			Me._Data_4 = Value
		End Set
	End Property

	Private _Data_5 As String
	Public Property Data_5() As String
		Get
			Return Me._Data_5
		End Get
		Set(ByVal Value As String)
			Me._Data_5 = Value
		End Set
	End Property

	Private _Data_6 As String
	Public Property Data_6() As String
		Get
			Return Me._Data_6
		End Get
		Set(ByVal Value As String)
			Me._Data_6 = Value
		End Set
	End Property

	Private _Data_7 As String
	Public Property Data_7() As String
		Get
			Return Me._Data_7
		End Get
		Set(ByVal Value As String)
			Me._Data_7 = Value
		End Set
	End Property

	Private _Data_8 As String
	Public Property Data_8() As String
		Get
			Return Me._Data_8
		End Get
		Set(ByVal Value As String)
			Me._Data_8 = Value
		End Set
	End Property

	Private _Data_9 As String
	Public Property Data_9() As String
		Get
			Return Me._Data_9
		End Get
		Set(ByVal Value As String)
			Me._Data_9 = Value
		End Set
	End Property

	Private _Data_10 As String
	Public Property Data_10() As String
		Get
			Return Me._Data_10
		End Get
		Set(ByVal Value As String)
			Me._Data_10 = Value
		End Set
	End Property

#End Region

#Region "Constructeurs"
	''' <summary>
	''' Every field starts as Nothing and is only filled through the property setters.
	''' </summary>
	Public Sub New()

	End Sub
#End Region

End Class
End Namespace
