' Holds a shared list of five conclusion sentences, references 1348.03.0001 to 1348.03.0005, built
' only when first needed. Reading EP_Conclusion_parasites while its field is empty calls
' Creer_EP_Conclusion_parasites. After that, every read returns the same list object.
Namespace Virtualisation
Class Liste_EP_Conclusion_parasites
    Private Shared _EP_Conclusion_parasites As List(Of C_EP_Conclusion_parasites)

    Public Shared Sub Creer_EP_Conclusion_parasites()


        ' Any earlier list is replaced outright here, so running this again restores the five
        ' defaults and drops caller changes.
        EP_Conclusion_parasites = New List(Of C_EP_Conclusion_parasites)

        ' Insertion order sets the index: 1348.03.0001 sits at index 0 and 1348.03.0005 at index
        ' 4.
        EP_Conclusion_parasites.Add(New C_EP_Conclusion_parasites("1348.03.0001", "Cet immeuble ou partie étend de cet immeuble ne présente aucun indice d'infestation."))
        EP_Conclusion_parasites.Add(New C_EP_Conclusion_parasites("1348.03.0002", "Cet immeuble ou partie étend de cet immeuble ne présente  d'indice d'infestation par les termites.	"))
        EP_Conclusion_parasites.Add(New C_EP_Conclusion_parasites("1348.03.0003", "Cet immeuble ou partie étend de cet immeuble  présente un indice d'infestation par les termites."))
        EP_Conclusion_parasites.Add(New C_EP_Conclusion_parasites("1348.03.0004", "Cet immeuble ou partie étend de l'immeuble présente un indice d'infestation par les termites. "))
        EP_Conclusion_parasites.Add(New C_EP_Conclusion_parasites("1348.03.0005", "Cet immeuble ou partie étend de cet immeuble   présente un ou plusieurs indices d'infestation autres que par les termites."))

    End Sub

    Public Shared Property EP_Conclusion_parasites As List(Of C_EP_Conclusion_parasites)
        Get
            If Not (TypeOf (_EP_Conclusion_parasites) Is List(Of C_EP_Conclusion_parasites)) Then Creer_EP_Conclusion_parasites()
            Return _EP_Conclusion_parasites
        End Get
        Set(value As List(Of C_EP_Conclusion_parasites))
            _EP_Conclusion_parasites = value
        End Set
    End Property

    Public Shared Property EP_Conclusion_parasites_SansCreation As List(Of C_EP_Conclusion_parasites)
        Get
            ' Returns the field as it is, Nothing included, so callers can check for a built list
            ' without causing one to be built.
            Return _EP_Conclusion_parasites
        End Get
        Set(value As List(Of C_EP_Conclusion_parasites))
            _EP_Conclusion_parasites = value
        End Set
    End Property


End Class
End Namespace
