Imports VIBlend.WinForms.Controls
Imports VIBlend.WinForms
Imports Torlavo.Fonction_Communes.C_Langues_Logiciel


''' <summary>
''' Classe définissant la page des autres éléments de type CREP.
''' </summary>
Friend Class FrameDescription_Crep_Autres

    ''' <summary>
    ''' Permet d'accèder de manière indexée aux Boutons de Description d'éléments de la fenêtre
    ''' </summary>
    Friend TableauBoutons As List(Of vButton)

    ''' <summary>
    ''' Intialise le form.
    ''' </summary>
    Public Sub New()

        ' Cet appel est requis par le concepteur.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' réalise la translation des différents élements graphique de cette fenêtre
    ''' </summary>
    Public Overloads Sub Traduction(ByVal _Langue As C_Langue_Logiciel)



    End Sub

    ''' <summary>
    ''' Instancie les boutons standards : les boutons de description d'éléments
    ''' </summary>
    Private Sub Frame_Element_Non_vu_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        ' TableauBoutons stays Nothing until the form's Load event runs, so code that indexes it
        ' before the form is shown gets Nothing. Each call builds a new list, so running it again
        ' replaces the entries rather than duplicating them.
        Charger_TableauBoutons()

    End Sub

    ''' <summary>
    ''' Met les boutons de description d'éléments dans un tableau d'instance.
    ''' </summary>
    Private Sub Charger_TableauBoutons()

        'On met dans un tableau d'instance, les boutons
        TableauBoutons = New List(Of vButton)

        ' The order of these Add calls sets the index: TableauBoutons(i) is Btn_Element i, for i
        ' from 0 to 17. Adding, removing or reordering a line shifts every later index.
        TableauBoutons.Add(Btn_Element0)
        TableauBoutons.Add(Btn_Element1)
        TableauBoutons.Add(Btn_Element2)
        TableauBoutons.Add(Btn_Element3)
        TableauBoutons.Add(Btn_Element4)
        TableauBoutons.Add(Btn_Element5)
        TableauBoutons.Add(Btn_Element6)
        TableauBoutons.Add(Btn_Element7)
        TableauBoutons.Add(Btn_Element8)
        TableauBoutons.Add(Btn_Element9)
        TableauBoutons.Add(Btn_Element10)
        TableauBoutons.Add(Btn_Element11)
        TableauBoutons.Add(Btn_Element12)
        TableauBoutons.Add(Btn_Element13)
        TableauBoutons.Add(Btn_Element14)
        TableauBoutons.Add(Btn_Element15)
        TableauBoutons.Add(Btn_Element16)
        TableauBoutons.Add(Btn_Element17)

    End Sub

    ''' <summary>
    ''' Réactualise les boutons et les cadres de la fenêtre
    ''' </summary>
    Public Sub Actualiser()

    End Sub

    ''' <summary>
    ''' Permet au bouton de desciption d'element, d'etre sensible au click et d'en envoyer le signal.
    ''' </summary>
    Private Sub Click_Bouton(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' Evènement lié au menu combo de la fenètre qui donne la possibilité d'ajouter un nouveau composant
    ''' </summary>
    Private Sub Click_Bouton_cmb(ByVal sender As Object, ByVal e As System.EventArgs)


    End Sub

End Class
