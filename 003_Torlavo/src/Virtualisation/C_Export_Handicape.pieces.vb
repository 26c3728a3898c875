' Holds plain data rows for rooms (Piece) in the handicapped-format export: a full room list with
' a justification and a grouping id, a per-room list that also carries a plan, and a list of rooms
' not visited. Apart from the property accessors, the only logic is the shared sort on the full
' list, which regroups rows by id_classement_champs and orders each group by Piece. Option Compare
' Text makes every string "=" in this file case-insensitive, so ids that differ only in case fall
' into the same group.
Option Compare Text

Namespace Virtualisation
''' <summary>Class C_Z_Exp_Handicape_Pieces_Toutes - Ensemble des pièces</summary>
''' <remarks>Objet metier du/des client(s) 
''' <para>Utiliser comme objet dans une collection <see cref="C_Z_Exp_Handicape_Pieces_Toutes">C_Z_Exp_Handicape_Pieces_Toutes</see></para></remarks>
Public Class C_Z_Exp_Handicape_Pieces_Toutes

#Region "déclaration"
	Private Const _C_Nom_de_la_table As String = "Z_Exp_Handicape_Pieces_Toutes"

	Private _id_classement_champs As String

	Private _id As String
	Private _Piece As String
	Private _Plan As String
	Private _ClefComposant As String
	Private _Justification As String
#End Region

#Region "Propriétés"
	Public Property id_classement_champs() As String
		Get
			Return Me._id_classement_champs
		End Get
		Set(ByVal Value As String)
			Me._id_classement_champs = Value
		End Set
	End Property

	Public Property id() As String
		Get
			Return Me._id
		End Get
		Set(ByVal Value As String)
			Me._id = Value
		End Set
	End Property

	Public Property Piece() As String
		Get
			Return Me._Piece
		End Get
		Set(ByVal Value As String)
			Me._Piece = Value
		End Set
	End Property

	Public Property Justification() As String
		Get
			Return Me._Justification
		End Get

		Set(ByVal Value As String)
			Me._Justification = Value
		End Set
	End Property

	Public Property Plan() As String
		Get
			Return Me._Plan
		End Get
		Set(ByVal Value As String)
			Me._Plan = Value
		End Set
	End Property

	Public Property ClefComposant() As String
		Get
			Return Me._ClefComposant
		End Get
		Set(ByVal Value As String)
			Me._ClefComposant = Value
		End Set
	End Property

#End Region

	''' <summary>
	''' Rebuilds the list one group at a time. Groups appear in the order their id_classement_champs
	''' is first met, and rows inside a group are sorted by Piece ascending. For example, the (id,
	''' room) rows (A,z), (B,y), (A,x) become (A,x), (A,z), (B,y). Because the parameter is ByRef,
	''' the caller's variable is replaced by the new list, and the old list object keeps its
	''' original order.
	''' </summary>
	Public Shared Sub Trier_id_classement_champs(ByRef _liste As List(Of C_Z_Exp_Handicape_Pieces_Toutes))

		Dim _list_traiter As List(Of C_Z_Exp_Handicape_Pieces_Toutes) = New List(Of C_Z_Exp_Handicape_Pieces_Toutes)
		For Each _itempiece In _liste
			' Skips an item whose group has already been emitted, so each group is added only
			' once. VB string comparison treats Nothing like "", so rows with no id and rows with
			' an empty id share one group.
			If _list_traiter.Where(Function(x) x.id_classement_champs = _itempiece.id_classement_champs).Count <> 0 Then
				Continue For
			End If
			' Scans the whole list again for each new group, so the work grows with the square of
			' the list size.
			Dim _listpiece_traiter = From _pieces In _liste Where _pieces.id_classement_champs = _itempiece.id_classement_champs Order By _pieces.Piece Ascending
			_list_traiter.AddRange(_listpiece_traiter)
		Next

		_liste = _list_traiter
	End Sub

#Region "Constructor"
	Public Sub New()

	End Sub

	Public Sub New(ByVal _C_Z_Exp_Handicape_Pieces_Toutes As C_Z_Exp_Handicape_Pieces_Toutes)

	End Sub
#End Region

End Class

''' <summary>Class C_Z_Exp_Handicape_Pieces - Liste des pieces pour les les photos 1 pièces Format Handicapé</summary>
Public Class C_Z_Exp_Handicape_Pieces
#Region "Déclaration"

	Private Const _C_Nom_de_la_table As String = "Z_Exp_Handicape_Pieces"


	Private _id As String
	Private _Piece As String
	Private _Plan As String
	Private _ClefComposant As String

#End Region

#Region "Propriétés"
	Public Property id() As String
		Get
			Return Me._id
		End Get
		Set(ByVal Value As String)
			Me._id = Value
		End Set
	End Property

	Public Property Piece() As String
		Get
			Return Me._Piece
		End Get
		Set(ByVal Value As String)
			Me._Piece = Value
		End Set
	End Property

	Public Property Plan() As String
		Get
			Return Me._Plan
		End Get
		Set(ByVal Value As String)
			Me._Plan = Value
		End Set
	End Property

	Public Property ClefComposant() As String
		Get
			Return Me._ClefComposant
		End Get
		Set(ByVal Value As String)
			Me._ClefComposant = Value
		End Set
	End Property
#End Region

#Region "Constructor"
	Public Sub New()

	End Sub

	''' <summary>
	''' Only Piece and Plan are set here; id and ClefComposant stay Nothing until they are assigned.
	''' </summary>
	Public Sub New(ByVal __piece As String, ByVal __Plan As String)
		Me._Piece = __piece
		Me._Plan = __Plan

	End Sub
#End Region

End Class


''' <summary>Class C_Z_Exp_Handicape_Pieces_Non_Visitees - Liste des pieces non visites pour les les photos 6-1 pièces Format Handicapé</summary>
Public Class C_Z_Exp_Handicape_Pieces_Non_Visitees
#Region "Déclaration"

	Private Const _C_Nom_de_la_table As String = "Z_Exp_Handicape_Pieces_Non_Visitees"


	Private _Pieces As String
	Private _ClefComposant As String

#End Region

#Region "Propriétés"
	Public Property Pieces() As String
		Get
			Return Me._Pieces
		End Get
		Set(ByVal Value As String)
			Me._Pieces = Value
		End Set
	End Property

	Public Property ClefComposant() As String
		Get
			Return Me._ClefComposant
		End Get
		Set(ByVal Value As String)
			Me._ClefComposant = Value
		End Set
	End Property
#End Region

#Region "Constructor"
	Public Sub New()

	End Sub

	''' <summary>
	''' Only Pieces is set here; ClefComposant stays Nothing until it is assigned.
	''' </summary>
	Public Sub New(ByVal __Pieces As String)
		Me._Pieces = __Pieces

	End Sub
#End Region

End Class
End Namespace
