' Keeps a shared list of six default housing categories, built by
' Creer_Liste_General_Cathegories_habitation on the first read of General_Cathegories_habitation;
' the builder clears the list and adds the entries in a fixed order.
' General_Cathegories_habitation_Sans_Creation returns the same field but only allocates it. Code
' that reads it before the main property gets an empty list, and the main property then keeps
' returning that empty list because the field is no longer Nothing.
Namespace Virtualisation
Class Liste_General_Cathegories_habitation

    Shared Sub New()

    End Sub
    Public Shared Sub Creer_Liste_General_Cathegories_habitation()


        Dim temp As C_General_Cathegories_habitation
        ' Clear goes through the property; when reached from its getter the field is already set,
        ' so there is no recursion.
        General_Cathegories_habitation.Clear()

        temp = New C_General_Cathegories_habitation(UCase("1_1_General_Cathegories_habitation_2658"), UCase("BDC"))


        General_Cathegories_habitation.Add(temp)

        temp = New C_General_Cathegories_habitation(UCase("1_2_General_Cathegories_habitation_6085"), UCase("COPRO"))


        General_Cathegories_habitation.Add(temp)

        temp = New C_General_Cathegories_habitation(UCase("1_3_General_Cathegories_habitation_3351"), UCase("IMMEUBLE"))


        General_Cathegories_habitation.Add(temp)

        ' IMMEUBLE and IMMEUBLES are separate entries with their own references, so a name match
        ' must be exact to tell them apart.
        temp = New C_General_Cathegories_habitation(UCase("1_4_General_Cathegories_habitation_2884"), UCase("IMMEUBLES"))


        General_Cathegories_habitation.Add(temp)

        temp = New C_General_Cathegories_habitation(UCase("1_5_General_Cathegories_habitation_9442"), UCase("RESIDENCE"))


        General_Cathegories_habitation.Add(temp)

        temp = New C_General_Cathegories_habitation(UCase("1_6_General_Cathegories_habitation_6002"), UCase("1_6_General_Cathegories_habitation_6002"))


        General_Cathegories_habitation.Add(temp)


    End Sub

    Private Shared _General_Cathegories_habitation As List(Of C_General_Cathegories_habitation)

    Public Shared Property General_Cathegories_habitation() As List(Of C_General_Cathegories_habitation)
        Get
            If _General_Cathegories_habitation Is Nothing Then
                _General_Cathegories_habitation = New List(Of C_General_Cathegories_habitation)
                Creer_Liste_General_Cathegories_habitation()
            End If
            Return _General_Cathegories_habitation
        End Get
        Set(ByVal value As List(Of C_General_Cathegories_habitation))
            _General_Cathegories_habitation = value
        End Set
    End Property

    Public Shared Property General_Cathegories_habitation_Sans_Creation() As List(Of C_General_Cathegories_habitation)
        Get
            If _General_Cathegories_habitation Is Nothing Then
                _General_Cathegories_habitation = New List(Of C_General_Cathegories_habitation)
            End If
            Return _General_Cathegories_habitation
        End Get
        Set(ByVal value As List(Of C_General_Cathegories_habitation))
            _General_Cathegories_habitation = value
        End Set
    End Property

End Class
End Namespace
