' Keeps a shared, lazily built catalogue of 28 reference/name pairs numbered 2020.08.1032 to
' 2020.08.1059. EDL_positions creates it through Creer_EDL_positions the first time it is read
' while the field is empty. It then returns the same list to every caller, so edits made through
' one reference show up for all. EDL_positions_SansCreation exposes the same field without
' triggering creation, which lets code test whether the list exists yet.
Namespace Virtualisation
Class Liste_EDL_positions
    Private Shared _EDL_positions As List(Of C_EDL_positions)

    Public Shared Sub Creer_EDL_positions()


        ' This assignment has to come before the Add calls. Each Add reads EDL_positions, and if
        ' the field were still Nothing that getter would call this method again, recursing without
        ' end.
        EDL_positions = New List(Of C_EDL_positions)

        ' Names such as Largeur, Longueur and Hauteur appear twice under different references, for
        ' example 2020.08.1047 and 2020.08.1050, so only the reference tells those entries apart.
        EDL_positions.Add(New C_EDL_positions("2020.08.1032", "Position"))
        EDL_positions.Add(New C_EDL_positions("2020.08.1033", "Sens d'ouverture"))
        EDL_positions.Add(New C_EDL_positions("2020.08.1034", "Piece seche"))
        EDL_positions.Add(New C_EDL_positions("2020.08.1035", "Hauteur"))
        EDL_positions.Add(New C_EDL_positions("2020.08.1036", "Sens de passage de la mesure"))
        EDL_positions.Add(New C_EDL_positions("2020.08.1037", "Entrée"))
        EDL_positions.Add(New C_EDL_positions("2020.08.1038", "Sortie"))
        EDL_positions.Add(New C_EDL_positions("2020.08.1039", "T° conservateur cave"))
        EDL_positions.Add(New C_EDL_positions("2020.08.1040", "Y-a-t-il une cave ?"))
        EDL_positions.Add(New C_EDL_positions("2020.08.1041", "Y a t il une citerne a gasoil ?"))
        EDL_positions.Add(New C_EDL_positions("2020.08.1042", "Sous-sol"))
        EDL_positions.Add(New C_EDL_positions("2020.08.1043", "Rez-de-chaussée / Sous-sol"))
        EDL_positions.Add(New C_EDL_positions("2020.08.1044", "Lien avec les combles"))
        EDL_positions.Add(New C_EDL_positions("2020.08.1045", "Lien avec lotissement"))
        EDL_positions.Add(New C_EDL_positions("2020.08.1046", "Longueur"))
        EDL_positions.Add(New C_EDL_positions("2020.08.1047", "Largeur"))
        EDL_positions.Add(New C_EDL_positions("2020.08.1048", "Hauteur de cave"))
        EDL_positions.Add(New C_EDL_positions("2020.08.1049", "Capacité"))
        EDL_positions.Add(New C_EDL_positions("2020.08.1050", "Largeur"))
        EDL_positions.Add(New C_EDL_positions("2020.08.1051", "Longueur"))
        EDL_positions.Add(New C_EDL_positions("2020.08.1052", "Hauteur"))
        EDL_positions.Add(New C_EDL_positions("2020.08.1053", "Direction du faitage"))
        EDL_positions.Add(New C_EDL_positions("2020.08.1054", "Hauteur de la porte par rapport à la dalle"))
        EDL_positions.Add(New C_EDL_positions("2020.08.1055", "Gauche"))
        EDL_positions.Add(New C_EDL_positions("2020.08.1056", "Droite"))
        EDL_positions.Add(New C_EDL_positions("2020.08.1057", "Largeur du palier d'entrée entre 2 bâtiment"))
        EDL_positions.Add(New C_EDL_positions("2020.08.1058", "Avant"))
        EDL_positions.Add(New C_EDL_positions("2020.08.1059", "Arrière"))


    End Sub

    Public Shared Property EDL_positions As List(Of C_EDL_positions)
        Get
            If Not (TypeOf (_EDL_positions) Is List(Of C_EDL_positions)) Then Creer_EDL_positions()
            Return _EDL_positions
        End Get
        Set(value As List(Of C_EDL_positions))
            _EDL_positions = value
        End Set
    End Property

    ''' <summary>
    ''' Example: before any read this returns Nothing; after one read of EDL_positions it returns
    ''' the 28-entry list.
    ''' </summary>
    Public Shared Property EDL_positions_SansCreation As List(Of C_EDL_positions)
        Get
            Return _EDL_positions
        End Get
        Set(value As List(Of C_EDL_positions))
            _EDL_positions = value
        End Set
    End Property


End Class
End Namespace
