' Holds one line of calculation detail: a use Type, an energy, a cost, EP, EF_PCI, EF_PCS, CO2,
' renewable energy and required power. It also merges such lines into totals.
' Grouper_Calcul_Details keeps only rows whose A_compter is True, copies the first row of each
' group through the copy constructor and adds later rows to that copy with Ajouter, so the input
' rows are never changed. Option Compare Text makes the Type and Energie matches in that grouping
' case-insensitive.
Option Compare Text

Imports VB = Microsoft.VisualBasic

Namespace Virtualisation
Public Class C_Z_DPE_2012_Calcul_Details

#Region "Attributs-propriétés"
	Private Const C_Nom_de_la_table As String = "Z_DPE_2012_Calcul_Details"

	Private _Type As String
	Public Property Type() As String
		Get
			Return Me._Type
		End Get
		Set(ByVal Value As String)
			Me._Type = Value
		End Set
	End Property

	''' <summary>
	''' Defaults to True, so a new row is counted unless a caller sets it to False;
	''' Grouper_Calcul_Details drops rows set to False before grouping.
	''' </summary>
	Private _A_compter As Boolean = True
	Public Property A_compter() As Boolean
		Get
			Return Me._A_compter
		End Get
		Set(ByVal Value As Boolean)
			Me._A_compter = Value
		End Set
	End Property

	Private _Cout As Double
	Public Property Cout() As Double
		Get
			Return Me._Cout
		End Get
		Set(ByVal Value As Double)
			Me._Cout = Value
		End Set
	End Property

	Private _Clef_Abonnement As String
	Public Property Clef_Abonnement() As String
		Get
			Return Me._Clef_Abonnement
		End Get
		Set(ByVal Value As String)
			Me._Clef_Abonnement = Value
		End Set
	End Property

	''' <summary>
	''' Copied by the copy constructor but not added up by Ajouter, so a grouped row keeps the value
	''' of the first row of its group.
	''' </summary>
	Private _Clef_Abonnement_nb_appart_ind As Double
	Public Property Clef_Abonnement_nb_appart_ind() As Double
		Get
			Return Me._Clef_Abonnement_nb_appart_ind
		End Get
		Set(ByVal Value As Double)
			Me._Clef_Abonnement_nb_appart_ind = Value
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

	Private _EP As Double
	Public Property EP() As Double
		Get
			Return Me._EP
		End Get
		Set(ByVal Value As Double)
			Me._EP = Value
		End Set
	End Property

	Private _EF_PCI As Double
	Public Property EF_PCI() As Double
		Get
			Return Me._EF_PCI
		End Get
		Set(ByVal Value As Double)
			Me._EF_PCI = Value
		End Set
	End Property

	Private _EF_PCS As Double
	Public Property EF_PCS() As Double
		Get
			Return Me._EF_PCS
		End Get
		Set(ByVal Value As Double)
			Me._EF_PCS = Value
		End Set
	End Property

	Private _CO2 As Double
	Public Property CO2() As Double
		Get
			Return Me._CO2
		End Get
		Set(ByVal Value As Double)
			Me._CO2 = Value
		End Set
	End Property

	Private _Details As String
	Public Property Details() As String
		Get
			Return Me._Details
		End Get
		Set(ByVal Value As String)
			Me._Details = Value
		End Set
	End Property

	Private _ERenouvelable As Double
	Public Property ERenouvelable() As Double
		Get
			Return Me._ERenouvelable
		End Get
		Set(ByVal Value As Double)
			Me._ERenouvelable = Value
		End Set
	End Property

	Private _Pch_requise As Double
	Public Property Pch_requise() As Double
		Get
			Return Me._Pch_requise
		End Get
		Set(ByVal Value As Double)
			Me._Pch_requise = Value
		End Set
	End Property

	Private _Description As String
	Public Property Description() As String
		Get
			Return Me._Description
		End Get
		Set(ByVal Value As String)
			Me._Description = Value
		End Set
	End Property

	Private _Clef_groupe_composant As String
	Public Property Clef_groupe_composant() As String
		Get
			Return Me._Clef_groupe_composant
		End Get
		Set(ByVal Value As String)
			Me._Clef_groupe_composant = Value
		End Set
	End Property

	''' <summary>
	''' Like Clef_Abonnement_nb_appart_ind, this quantity is not summed, so a group carries the
	''' first row's quantity and unit.
	''' </summary>
	Private _Quantite_Unite_origine As Double
	Public Property Quantite_Unite_origine() As Double
		Get
			Return Me._Quantite_Unite_origine
		End Get
		Set(ByVal Value As Double)
			Me._Quantite_Unite_origine = Value
		End Set
	End Property

	Private _Unite_origine As String
	Public Property Unite_origine() As String
		Get
			Return Me._Unite_origine
		End Get
		Set(ByVal Value As String)
			Me._Unite_origine = Value
		End Set
	End Property

	' Figures that 031's C_Constantes_DPE.appliquer_coefficient_ponderation weights for an apartment.
	Public Property ConsommationReferenceParM2_chauffage As Double
	Public Property ConsommationReferenceParM2_refroidissement As Double
	Public Property Depenses_anualisees_chauffage_Par_Valeur_Finale As Double
	Public Property expanser_DATA_Recommandation_Liencourt_1 As Double
	Public Property expanser_DATA_Recommandation_Liencourt_2 As Double
	Public Property Depense_BatEval_Qwe As Double
	Public Property Depense_BatEval_Qwj As Double
	Public Property Depense_BatEval_Qde As Double
	Public Property Fref_calcul As Double
	Public Property FRef_Refroidissement_calcul As Double
	Public Property Fref_Ecs_calcul As Double
	Public Property Fref_Eclairage_calcul As Double
	Public Property Fref_auxiliaire_calcul As Double
	Public Property Fref_Chauffage_ajoutee_au_total_calcul As Double
	Public Property Fref_Ecs_ajoutee_au_total_calcul As Double
	Public Property Fref_Eclairage_ajoutee_au_total_calcul As Double
	Public Property Fref_auxiliaire_ajoutee_au_total_calcul As Double

#End Region

#Region "Constructeurs"
	Public Sub New()

	End Sub

	''' <summary>
	''' Copies the seventeen properties declared above. The Double auto-properties after
	''' Unite_origine are not copied and start at 0 in the new row. A Nothing argument raises
	''' NullReferenceException on the first read.
	''' </summary>
	Public Sub New(_C_Calcul_DPE_Details As C_Z_DPE_2012_Calcul_Details)
		Me.Type = _C_Calcul_DPE_Details.Type
		Me._A_compter = _C_Calcul_DPE_Details.A_compter
		Me._Cout = _C_Calcul_DPE_Details.Cout
		Me._Clef_Abonnement = _C_Calcul_DPE_Details.Clef_Abonnement
		Me._Clef_Abonnement_nb_appart_ind = _C_Calcul_DPE_Details.Clef_Abonnement_nb_appart_ind
		Me.Energie = _C_Calcul_DPE_Details.Energie
		Me.EP = _C_Calcul_DPE_Details.EP
		Me.EF_PCI = _C_Calcul_DPE_Details.EF_PCI
		Me.EF_PCS = _C_Calcul_DPE_Details.EF_PCS
		Me.CO2 = _C_Calcul_DPE_Details.CO2
		Me.Details = _C_Calcul_DPE_Details.Details
		Me.ERenouvelable = _C_Calcul_DPE_Details.ERenouvelable
		Me._Pch_requise = _C_Calcul_DPE_Details.Pch_requise
		Me._Description = _C_Calcul_DPE_Details.Description
		Me.Clef_groupe_composant = _C_Calcul_DPE_Details.Clef_groupe_composant
		Me.Quantite_Unite_origine = _C_Calcul_DPE_Details.Quantite_Unite_origine
		Me.Unite_origine = _C_Calcul_DPE_Details.Unite_origine
	End Sub

#End Region

	''' <summary>
	''' Adds the seven numeric totals of the given row into this one; for example, EP 100 plus EP 40
	''' gives 140. Text fields, the subscription count, the original quantity and the
	''' auto-properties keep this row's values. A_compter of the argument is not checked here.
	''' </summary>
	Public Sub Ajouter(_C_Calcul_DPE_Details As C_Z_DPE_2012_Calcul_Details)
		Me._Cout += _C_Calcul_DPE_Details.Cout
		Me.EP += _C_Calcul_DPE_Details.EP
		Me.EF_PCI += _C_Calcul_DPE_Details.EF_PCI
		Me.EF_PCS += _C_Calcul_DPE_Details.EF_PCS
		Me.CO2 += _C_Calcul_DPE_Details.CO2
		Me.ERenouvelable += _C_Calcul_DPE_Details.ERenouvelable
		Me._Pch_requise += _C_Calcul_DPE_Details.Pch_requise
	End Sub

	''' <summary>
	''' Selects the grouping key: Usage merges rows with the same Type, while Usage_energie needs
	''' both Type and Energie to match.
	''' </summary>
	Public Enum Grouper_Calcul_Details_type
		Usage
		Usage_energie
	End Enum

	''' <summary>
	''' Returns a new list with one row per group, in the order each group first appears. For the
	''' rows (Chauffage, Gaz, EP 100), (Chauffage, Elec, EP 40) and (ECS, Gaz, EP 20), Usage gives
	''' Chauffage 140 and ECS 20, while Usage_energie gives three rows. An empty input, or one with
	''' no counted rows, yields an empty list.
	''' </summary>
	Public Shared Function Grouper_Calcul_Details(liste__Calcul_Details As List(Of C_Z_DPE_2012_Calcul_Details), _type As Grouper_Calcul_Details_type) As List(Of C_Z_DPE_2012_Calcul_Details)
		'RECUPERERE LA LIST DES DONNEES POUR LES COMPTER
		Dim _Liste_Details_DPE_2012_calcul_compter As List(Of C_Z_DPE_2012_Calcul_Details) = (From _C_Calcul_DPE_Details In liste__Calcul_Details Where _C_Calcul_DPE_Details.A_compter = True).ToList

		'Regroupement des lignes qui ont le même type et la même énergie
		Dim _Liste_Details_DPE_2012_calcul As New List(Of C_Z_DPE_2012_Calcul_Details)

		For Each _C_Calcul_DPE_Details In _Liste_Details_DPE_2012_calcul_compter
			Select Case _type
				Case Grouper_Calcul_Details_type.Usage
					' Searches linearly through the groups built so far, so the cost grows with
					' rows times groups. A Nothing Type and an empty Type compare equal here.
					Dim _C_Calcul_DPE_Details_existe As C_Z_DPE_2012_Calcul_Details = (From _C_Calcul_DPE_Details_2 In _Liste_Details_DPE_2012_calcul Where _C_Calcul_DPE_Details_2.Type = _C_Calcul_DPE_Details.Type).FirstOrDefault
					If _C_Calcul_DPE_Details_existe Is Nothing Then
						_Liste_Details_DPE_2012_calcul.Add(New C_Z_DPE_2012_Calcul_Details(_C_Calcul_DPE_Details))
					Else
						_C_Calcul_DPE_Details_existe.Ajouter(_C_Calcul_DPE_Details)
					End If
				Case Grouper_Calcul_Details_type.Usage_energie
					Dim _C_Calcul_DPE_Details_existe As C_Z_DPE_2012_Calcul_Details = (From _C_Calcul_DPE_Details_2 In _Liste_Details_DPE_2012_calcul Where _C_Calcul_DPE_Details_2.Type = _C_Calcul_DPE_Details.Type And _C_Calcul_DPE_Details_2.Energie = _C_Calcul_DPE_Details.Energie).FirstOrDefault
					If _C_Calcul_DPE_Details_existe Is Nothing Then
						_Liste_Details_DPE_2012_calcul.Add(New C_Z_DPE_2012_Calcul_Details(_C_Calcul_DPE_Details))
					Else
						_C_Calcul_DPE_Details_existe.Ajouter(_C_Calcul_DPE_Details)
					End If
				' An enum value outside the two cases returns Nothing on the first counted row.
				' With no counted rows the loop never runs, and an empty list is returned instead.
				Case Else
					Return Nothing

			End Select


		Next

		Return _Liste_Details_DPE_2012_calcul

	End Function
End Class
End Namespace
