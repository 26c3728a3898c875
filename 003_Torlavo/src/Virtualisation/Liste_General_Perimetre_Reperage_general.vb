' Keeps a single shared List of C_General_Perimetre_Reperage_general for the whole application
' domain. Two shared properties read and write the same private field, so a list assigned through
' either one is the list the other returns.
Imports System.Collections.Generic

Namespace Virtualisation
Class Liste_General_Perimetre_Reperage_general

  ''' <summary>
  ''' Starts as Nothing and changes only when one of the two property setters assigns it, so a read
  ''' before any assignment returns Nothing.
  ''' </summary>
  Private Shared _General_Perimetre_Reperage_general As List(Of C_General_Perimetre_Reperage_general)


  Public Shared Sub Creer_Liste_General_Perimetre_Reperage_general()

  End Sub

	Public Shared Property General_Perimetre_Reperage_general() As List(Of C_General_Perimetre_Reperage_general)
		Get
			Return _General_Perimetre_Reperage_general
		End Get
		Set(ByVal value As List(Of C_General_Perimetre_Reperage_general))
			_General_Perimetre_Reperage_general = value
		End Set
	End Property

	''' <summary>
	''' Uses the same backing field as General_Perimetre_Reperage_general, returning the identical
	''' list instance.
	''' </summary>
	Public Shared Property General_Perimetre_Reperage_general_Sans_Creation() As List(Of C_General_Perimetre_Reperage_general)
		Get
			Return _General_Perimetre_Reperage_general
		End Get
		Set(ByVal value As List(Of C_General_Perimetre_Reperage_general))
			_General_Perimetre_Reperage_general = value
		End Set
	End Property

End Class
End Namespace
