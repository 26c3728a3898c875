' Keeps a shared list of three default companion entries, built by
' Crrer_Liste_General_Accompagnateur the first time General_Accompagnateur is read. The getter
' stores a new empty list before calling the builder, because the builder clears and fills the
' list through that same getter. General_Accompagnateur_SansCreation reads the field without ever
' calling the builder.
Namespace Virtualisation
Class Liste_General_Accompagnateur

    Shared Sub New()

    End Sub
    Public Shared Sub Crrer_Liste_General_Accompagnateur()


        Dim temp As C_General_Accompagnateur

        ' Calling the builder directly resets the list to these three entries, discarding any
        ' added since.
        General_Accompagnateur.Clear()


        ' Under the current culture UCase raises the case and keeps the accent, so the stored name
        ' is PROPRIÉTAIRE; comparisons against it must use uppercase text with the accent.
        temp = New C_General_Accompagnateur(UCase("1_001_General_Accompagnateur_6075"), UCase("Propriétaire"))


        General_Accompagnateur.Add(temp)

        '1_002_General_Accompagnateur_2152

        temp = New C_General_Accompagnateur(UCase("1_002_General_Accompagnateur_2152"), UCase("Aucun"))


        General_Accompagnateur.Add(temp)

        '1_003_General_Accompagnateur_7285

        temp = New C_General_Accompagnateur(UCase("1_003_General_Accompagnateur_7285"), UCase("Assistant"))


        General_Accompagnateur.Add(temp)

    End Sub

    Private Shared _General_Accompagnateur As List(Of C_General_Accompagnateur)

    Public Shared Property General_Accompagnateur() As List(Of C_General_Accompagnateur)
        Get
            If _General_Accompagnateur Is Nothing Then
                _General_Accompagnateur = New List(Of C_General_Accompagnateur)
                Crrer_Liste_General_Accompagnateur()
            End If
            Return _General_Accompagnateur
        End Get
        Set(ByVal value As List(Of C_General_Accompagnateur))
            _General_Accompagnateur = value
        End Set
    End Property


    Public Shared Property General_Accompagnateur_SansCreation() As List(Of C_General_Accompagnateur)
        Get
            If _General_Accompagnateur Is Nothing Then
                _General_Accompagnateur = New List(Of C_General_Accompagnateur)

            End If
            Return _General_Accompagnateur
        End Get
        Set(ByVal value As List(Of C_General_Accompagnateur))
            _General_Accompagnateur = value
        End Set
    End Property
End Class
End Namespace
