' Holds one shared List of C_Hotels_M_Criteres_2022 in a private field, which a single shared
' property returns or replaces as-is; it stays Nothing until set.
Namespace Virtualisation
Class Liste_Hotels_M_Criteres_2022

	Private Shared _Hotels_M_Criteres_2022 As List(Of C_Hotels_M_Criteres_2022)

	Public Shared Sub Creer_Liste_Hotels_M_Criteres_2022()


	End Sub


	Public Shared Property Hotels_M_Criteres_2022() As List(Of C_Hotels_M_Criteres_2022)
		Get
			Return _Hotels_M_Criteres_2022
		End Get
		Set(ByVal value As List(Of C_Hotels_M_Criteres_2022))
			_Hotels_M_Criteres_2022 = value
		End Set
	End Property

End Class
End Namespace
