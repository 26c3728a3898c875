Namespace Virtualisation
''' <summary>
''' Holds one result record as plain auto-implemented properties, with no logic, validation or
''' derived values, so the code that fills it decides every value. Friend limits its use to the same
''' assembly. Unset numbers read as 0 and unset strings as Nothing, so a computed zero and a field
''' never set look the same.
''' </summary>
Friend Class C_Z_Tantiemes_ClasseResultat

    ''' <summary>
    ''' Key and building are free strings that nothing here checks for empty, duplicate or Nothing
    ''' values, so any code matching records by them must handle those cases itself.
    ''' </summary>
    Public Property ClefComposant As String
    Public Property Batiment As String
    ''' <summary>
    ''' The lot count is accepted as given, including zero or negative values.
    ''' </summary>
    Public Property Nb_lots As Integer

    ''' <summary>
    ''' Stands apart from the grouped blocks below: a single Double with no details string and no
    ''' tantième variants of its own.
    ''' </summary>
    Public Property Z_Surface_Total As Double

    ''' <summary>
    ''' The ten blocks starting here share one layout of ten members each: a DetailsCalculs string,
    ''' a ResultatCalculs number, four lot-level tantième values and four Immeuble-level ones.
    ''' Keeping the blocks parallel means repeating any change to one block's shape in the other
    ''' nine.
    ''' </summary>
    Public Property Z_Surface_Ponderee_DetailsCalculs As String
    ''' <summary>
    ''' The details text and this number are set separately and nothing ties them together, so
    ''' updating one without the other leaves them out of step.
    ''' </summary>
    Public Property Z_Surface_Ponderee_ResultatCalculs As Double

    ''' <summary>
    ''' Bruts, Arrondis, Corrections and the final Tantiemes value are four independent Doubles, and
    ''' the class computes none of them from the others. Any arithmetic link between them exists
    ''' only in the code that assigns them.
    ''' </summary>
    Public Property Z_Surface_Ponderee_TantiemesBruts As Double
    Public Property Z_Surface_Ponderee_TantiemesArrondis As Double
    Public Property Z_Surface_Ponderee_TantiemesCorrections As Double
    Public Property Z_Surface_Ponderee_Tantiemes As Double

    ''' <summary>
    ''' These Immeuble-level values are stored in each record, and nothing here keeps them
    ''' consistent across records that share the same Batiment.
    ''' </summary>
    Public Property Z_Surface_Ponderee_ImmeubleTantiemesBruts As Double
    Public Property Z_Surface_Ponderee_ImmeubleTantiemesArrondis As Double
    Public Property Z_Surface_Ponderee_ImmeubleTantiemesCorrections As Double
    Public Property Z_Surface_Ponderee_ImmeubleTantiemes As Double


    ''' <summary>
    ''' Same ten-member layout as the Z_Surface_Ponderee block, with the same lack of links between
    ''' its values.
    ''' </summary>
    Public Property Z_Ascenseur_DetailsCalculs As String
    Public Property Z_Ascenseur_ResultatCalculs As Double

    Public Property Z_Ascenseur_TantiemesBruts As Double
    Public Property Z_Ascenseur_TantiemesArrondis As Double
    Public Property Z_Ascenseur_TantiemesCorrections As Double
    Public Property Z_Ascenseur_Tantiemes As Double

    Public Property Z_Ascenseur_ImmeubleTantiemesBruts As Double
    Public Property Z_Ascenseur_ImmeubleTantiemesArrondis As Double
    Public Property Z_Ascenseur_ImmeubleTantiemesCorrections As Double
    Public Property Z_Ascenseur_ImmeubleTantiemes As Double


    ''' <summary>
    ''' Same layout again; the four lot-level and four Immeuble-level values are independent of one
    ''' another here too.
    ''' </summary>
    Public Property Z_Escalier_DetailsCalculs As String
    Public Property Z_Escalier_ResultatCalculs As Double

    Public Property Z_Escalier_TantiemesBruts As Double
    Public Property Z_Escalier_TantiemesArrondis As Double
    Public Property Z_Escalier_TantiemesCorrections As Double
    Public Property Z_Escalier_Tantiemes As Double

    Public Property Z_Escalier_ImmeubleTantiemesBruts As Double
    Public Property Z_Escalier_ImmeubleTantiemesArrondis As Double
    Public Property Z_Escalier_ImmeubleTantiemesCorrections As Double
    Public Property Z_Escalier_ImmeubleTantiemes As Double


    ''' <summary>
    ''' Same ten-member layout as the blocks above.
    ''' </summary>
    Public Property Z_Chauffage_DetailsCalculs As String
    Public Property Z_Chauffage_ResultatCalculs As Double

    Public Property Z_Chauffage_TantiemesBruts As Double
    Public Property Z_Chauffage_TantiemesArrondis As Double
    Public Property Z_Chauffage_TantiemesCorrections As Double
    Public Property Z_Chauffage_Tantiemes As Double

    Public Property Z_Chauffage_ImmeubleTantiemesBruts As Double
    Public Property Z_Chauffage_ImmeubleTantiemesArrondis As Double
    Public Property Z_Chauffage_ImmeubleTantiemesCorrections As Double
    Public Property Z_Chauffage_ImmeubleTantiemes As Double


    ''' <summary>
    ''' Same ten-member layout as the blocks above.
    ''' </summary>
    Public Property Z_ECS_DetailsCalculs As String
    Public Property Z_ECS_ResultatCalculs As Double

    Public Property Z_ECS_TantiemesBruts As Double
    Public Property Z_ECS_TantiemesArrondis As Double
    Public Property Z_ECS_TantiemesCorrections As Double
    Public Property Z_ECS_Tantiemes As Double

    Public Property Z_ECS_ImmeubleTantiemesBruts As Double
    Public Property Z_ECS_ImmeubleTantiemesArrondis As Double
    Public Property Z_ECS_ImmeubleTantiemesCorrections As Double
    Public Property Z_ECS_ImmeubleTantiemes As Double


    ''' <summary>
    ''' Same ten-member layout as the blocks above.
    ''' </summary>
    Public Property Z_ENR_DetailsCalculs As String
    Public Property Z_ENR_ResultatCalculs As Double

    Public Property Z_ENR_TantiemesBruts As Double
    Public Property Z_ENR_TantiemesArrondis As Double
    Public Property Z_ENR_TantiemesCorrections As Double
    Public Property Z_ENR_Tantiemes As Double

    Public Property Z_ENR_ImmeubleTantiemesBruts As Double
    Public Property Z_ENR_ImmeubleTantiemesArrondis As Double
    Public Property Z_ENR_ImmeubleTantiemesCorrections As Double
    Public Property Z_ENR_ImmeubleTantiemes As Double


    ''' <summary>
    ''' Critere1 lists its ten members without blank-line grouping, but they follow the same layout
    ''' and suffixes as the named blocks.
    ''' </summary>
    Public Property Z_Critere1_DetailsCalculs As String
    Public Property Z_Critere1_ResultatCalculs As Double
    Public Property Z_Critere1_TantiemesBruts As Double
    Public Property Z_Critere1_TantiemesArrondis As Double
    Public Property Z_Critere1_TantiemesCorrections As Double
    Public Property Z_Critere1_Tantiemes As Double
    Public Property Z_Critere1_ImmeubleTantiemesBruts As Double
    Public Property Z_Critere1_ImmeubleTantiemesArrondis As Double
    Public Property Z_Critere1_ImmeubleTantiemesCorrections As Double
    Public Property Z_Critere1_ImmeubleTantiemes As Double


    ''' <summary>
    ''' Critere2 mirrors Critere1 member for member.
    ''' </summary>
    Public Property Z_Critere2_DetailsCalculs As String
    Public Property Z_Critere2_ResultatCalculs As Double
    Public Property Z_Critere2_TantiemesBruts As Double
    Public Property Z_Critere2_TantiemesArrondis As Double
    Public Property Z_Critere2_TantiemesCorrections As Double
    Public Property Z_Critere2_Tantiemes As Double
    Public Property Z_Critere2_ImmeubleTantiemesBruts As Double
    Public Property Z_Critere2_ImmeubleTantiemesArrondis As Double
    Public Property Z_Critere2_ImmeubleTantiemesCorrections As Double
    Public Property Z_Critere2_ImmeubleTantiemes As Double


    ''' <summary>
    ''' Critere3 returns to the grouped spacing with the same ten suffixes.
    ''' </summary>
    Public Property Z_Critere3_DetailsCalculs As String
    Public Property Z_Critere3_ResultatCalculs As Double

    Public Property Z_Critere3_TantiemesBruts As Double
    Public Property Z_Critere3_TantiemesArrondis As Double
    Public Property Z_Critere3_TantiemesCorrections As Double
    Public Property Z_Critere3_Tantiemes As Double

    Public Property Z_Critere3_ImmeubleTantiemesBruts As Double
    Public Property Z_Critere3_ImmeubleTantiemesArrondis As Double
    Public Property Z_Critere3_ImmeubleTantiemesCorrections As Double
    Public Property Z_Critere3_ImmeubleTantiemes As Double


    ''' <summary>
    ''' Critere4 is the last of the ten blocks and has the same ten suffixes.
    ''' </summary>
    Public Property Z_Critere4_DetailsCalculs As String
    Public Property Z_Critere4_ResultatCalculs As Double

    Public Property Z_Critere4_TantiemesBruts As Double
    Public Property Z_Critere4_TantiemesArrondis As Double
    Public Property Z_Critere4_TantiemesCorrections As Double
    Public Property Z_Critere4_Tantiemes As Double

    Public Property Z_Critere4_ImmeubleTantiemesBruts As Double
    Public Property Z_Critere4_ImmeubleTantiemesArrondis As Double
    Public Property Z_Critere4_ImmeubleTantiemesCorrections As Double
    ''' <summary>
    ''' The class declares no constructor, so the implicit parameterless one leaves every property
    ''' above at its default until a caller assigns it.
    ''' </summary>
    Public Property Z_Critere4_ImmeubleTantiemes As Double

End Class
End Namespace
