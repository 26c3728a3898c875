' Supplies one shared list of 21 C_FrameElecGaz_Reperage entries, references 1312.01.0001 to
' 1312.01.0021, built on first use. The only public read path is the Elec_Base_Recomandation
' getter, which runs Creer_Liste_Elec_Base_Recomandation whenever the private field holds no list,
' so any read can trigger construction. The setter stores whatever list it is given, and assigning
' Nothing makes the next read rebuild the defaults.
Namespace Virtualisation
Class Liste_Elec_Base_Recomandation
    ''' <summary>
    ''' Private and reached only through Elec_Base_Recomandation, whose getter and setter are the
    ''' sole readers and writers.
    ''' </summary>
    Private Shared _Elec_Base_Recomandation As List(Of C_FrameElecGaz_Reperage)

    Public Shared Sub Creer_Liste_Elec_Base_Recomandation()


        ' Setting the property before adding keeps each Add, which reads through the getter, from
        ' re-entering this method while the field is still Nothing.
        Elec_Base_Recomandation = New List(Of C_FrameElecGaz_Reperage)

        ' Each call passes a reference, a text, vbTrue and a one-digit string. The fourth argument
        ' is "4" for 0001, 0010 and 0011, and "3" for the other eighteen.
        Elec_Base_Recomandation.Add(New C_FrameElecGaz_Reperage("1312.01.0001", "Vérifier la conformité des installations électrique ", vbTrue, "4"))
        Elec_Base_Recomandation.Add(New C_FrameElecGaz_Reperage("1312.01.0002", "Contrôle visuel et sonore des tableaux de répartition", vbTrue, "3"))
        Elec_Base_Recomandation.Add(New C_FrameElecGaz_Reperage("1312.01.0003", "Vérifier l’état des canalisations et remplacer", vbTrue, "3"))
        Elec_Base_Recomandation.Add(New C_FrameElecGaz_Reperage("1312.01.0004", "Vérifier danger ou recomender de vérifier diagnostique", vbTrue, "3"))
        Elec_Base_Recomandation.Add(New C_FrameElecGaz_Reperage("1312.01.0005", "Fixer les éléments non solidarisés des tableaux électriques ", vbTrue, "3"))
        Elec_Base_Recomandation.Add(New C_FrameElecGaz_Reperage("1312.01.0006", "Remplacer les interrupteurs à l’état défectueux", vbTrue, "3"))
        Elec_Base_Recomandation.Add(New C_FrameElecGaz_Reperage("1312.01.0007", "Sécuriser les tableaux de répartition", vbTrue, "3"))
        Elec_Base_Recomandation.Add(New C_FrameElecGaz_Reperage("1312.01.0008", "Vérifier état des prises de courant des canalisations et remplacer", vbTrue, "3"))
        Elec_Base_Recomandation.Add(New C_FrameElecGaz_Reperage("1312.01.0009", "Contrôle de Traversée de maçonnerie ou plafond ", vbTrue, "3"))
        Elec_Base_Recomandation.Add(New C_FrameElecGaz_Reperage("1312.01.0010", "Dispositif d’Utilisation défectueux", vbTrue, "4"))
        Elec_Base_Recomandation.Add(New C_FrameElecGaz_Reperage("1312.01.0011", "Arrachement camera surveillance ", vbTrue, "4"))
        Elec_Base_Recomandation.Add(New C_FrameElecGaz_Reperage("1312.01.0012", "Condensateur televiseur défectueux", vbTrue, "3"))
        Elec_Base_Recomandation.Add(New C_FrameElecGaz_Reperage("1312.01.0013", "Raccordement électrique defectueux a remplacer", vbTrue, "3"))
        Elec_Base_Recomandation.Add(New C_FrameElecGaz_Reperage("1312.01.0014", "Recomandation de vérifier Prérésistance de la masse  ", vbTrue, "3"))
        Elec_Base_Recomandation.Add(New C_FrameElecGaz_Reperage("1312.01.0015", "Déclenchement du Différentiel général et relevage  ", vbTrue, "3"))
        Elec_Base_Recomandation.Add(New C_FrameElecGaz_Reperage("1312.01.0016", "Présence torche electrique", vbTrue, "3"))
        Elec_Base_Recomandation.Add(New C_FrameElecGaz_Reperage("1312.01.0017", "Condensation intérieur d’une gaine  ", vbTrue, "3"))
        Elec_Base_Recomandation.Add(New C_FrameElecGaz_Reperage("1312.01.0018", "Refixer des canalisations apparente", vbTrue, "3"))
        Elec_Base_Recomandation.Add(New C_FrameElecGaz_Reperage("1312.01.0019", "Remplacer porte de coffret électrique ", vbTrue, "3"))
        Elec_Base_Recomandation.Add(New C_FrameElecGaz_Reperage("1312.01.0020", "Contrôler les douilles arrachés ", vbTrue, "3"))
        Elec_Base_Recomandation.Add(New C_FrameElecGaz_Reperage("1312.01.0021", "Circuit électrique interne relié avec l'extérieur ", vbTrue, "3"))

    End Sub

    Public Shared Property Elec_Base_Recomandation As List(Of C_FrameElecGaz_Reperage)
        Get
            ' The same list instance goes to every caller, so an Add or Remove by one caller
            ' changes what all later readers see.
            If Not (TypeOf (_Elec_Base_Recomandation) Is List(Of C_FrameElecGaz_Reperage)) Then Creer_Liste_Elec_Base_Recomandation()
            Return _Elec_Base_Recomandation
        End Get
        Set(value As List(Of C_FrameElecGaz_Reperage))
            ' Whatever list is passed replaces the defaults by reference, without being checked or
            ' copied.
            _Elec_Base_Recomandation = value
        End Set
    End Property


End Class
End Namespace
