Imports System.Xml.Serialization
Imports XML_Ralbenex

' Part 035: the XML of a diagnostics dossier, written and read back through its classes.
Public Class XmlRalbenexTests

    Private Shared Function AllerRetour(d As DossierDeDiagnostics, ByRef xml As String) As DossierDeDiagnostics
        Dim s As New XmlSerializer(GetType(DossierDeDiagnostics))
        Using w As New StringWriter()
            s.Serialize(w, d)
            xml = w.ToString()
        End Using
        Using r As New StringReader(xml)
            Return CType(s.Deserialize(r), DossierDeDiagnostics)
        End Using
    End Function

    <Fact>
    Public Sub Dossier_is_written_and_read_back()
        Dim conclusion As New DossierDeDiagnosticsDiagnosticsDPERequisFourniConclusion With {
            .ConsommationEnergie = 182.5D, .ConsommationEnergieSpecified = True,
            .ConsommationEtiquette = EtiquetteDPE.D, .ConsommationEtiquetteSpecified = True}
        Dim d As New DossierDeDiagnostics With {
            .VersionFormatEchange = "1.0",
            .InformationsDossier = New DossierDeDiagnosticsInformationsDossier With {
                .ReferenceDossier = "D-42", .DateCreation = New Date(2024, 3, 5, 14, 30, 0),
                .CabinetDeDiagnostic = New DossierDeDiagnosticsInformationsDossierCabinetDeDiagnostic With {.SIRET = "12345678900011"},
                .Diagnostiqueur = New DossierDeDiagnosticsInformationsDossierDiagnostiqueur With {.Nom = "Martin"},
                .BienImmobilier = New DossierDeDiagnosticsInformationsDossierBienImmobilier With {.Ville = "Lyon", .CP = "69001"}},
            .Diagnostics = New DossierDeDiagnosticsDiagnostics With {
                .DPE = New DossierDeDiagnosticsDiagnosticsDPE With {.Item = New DossierDeDiagnosticsDiagnosticsDPERequis With {
                    .Item = New DossierDeDiagnosticsDiagnosticsDPERequisFourni With {.Conclusion = conclusion}}},
                .Amiante = New DossierDeDiagnosticsDiagnosticsAmiante With {.Item = New DossierDeDiagnosticsDiagnosticsAmianteRequis With {
                    .Item = New DossierDeDiagnosticsDiagnosticsAmianteRequisNonFourni With {.Motif = "avant 1997 non"}}}}}
        Dim xml As String = Nothing
        Dim lu = AllerRetour(d, xml)

        Assert.Contains("<DPE><Requis><Fourni>", xml.Replace(vbCrLf, "").Replace(vbLf, "").Replace(" ", ""))
        Assert.Equal("D-42", lu.InformationsDossier.ReferenceDossier)
        Assert.Equal(New Date(2024, 3, 5), lu.InformationsDossier.DateCreation) ' xs:date keeps the day only
        Assert.Equal("12345678900011", lu.InformationsDossier.CabinetDeDiagnostic.SIRET)
        Assert.Equal("Martin", lu.InformationsDossier.Diagnostiqueur.Nom)
        Assert.Equal("Lyon", lu.InformationsDossier.BienImmobilier.Ville)
        Dim dpe = Assert.IsType(Of DossierDeDiagnosticsDiagnosticsDPERequisFourni)(lu.Diagnostics.DPE.Item.Item)
        Assert.Equal(182.5D, dpe.Conclusion.ConsommationEnergie)
        Assert.Equal(EtiquetteDPE.D, dpe.Conclusion.ConsommationEtiquette)
        Assert.Equal("avant 1997 non", Assert.IsType(Of DossierDeDiagnosticsDiagnosticsAmianteRequisNonFourni)(lu.Diagnostics.Amiante.Item.Item).Motif)
        Assert.Null(lu.Diagnostics.Plomb)
    End Sub

    ' A value type is written only with its Specified flag; without it, it reads back unset.
    <Fact>
    Public Sub Values_without_their_Specified_flag_are_left_out()
        Dim c As New DossierDeDiagnosticsDiagnosticsDPERequisFourniConclusion With {.EmissionGES = 12D, .EmissionEtiquette = EtiquetteDPE.B}
        Dim d As New DossierDeDiagnostics With {.Diagnostics = New DossierDeDiagnosticsDiagnostics With {
            .DPE = New DossierDeDiagnosticsDiagnosticsDPE With {.Item = New DossierDeDiagnosticsDiagnosticsDPERequis With {
                .Item = New DossierDeDiagnosticsDiagnosticsDPERequisFourni With {.Conclusion = c}}}}}
        Dim xml As String = Nothing
        Dim lu = CType(AllerRetour(d, xml).Diagnostics.DPE.Item.Item, DossierDeDiagnosticsDiagnosticsDPERequisFourni)
        Assert.DoesNotContain("EmissionGES", xml)
        Assert.False(lu.Conclusion.EmissionGESSpecified)
        Assert.Equal(0D, lu.Conclusion.EmissionGES)
        Assert.False(lu.DateAttestationDiagnosticSpecified)
    End Sub

End Class
