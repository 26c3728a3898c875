' Holds the settings a caller hands to the small numeric keypad form before it is shown: the
' control being edited, the owning form, the Remplacer_directement flag, and a list of objects
' with a list of names for the following cases. Mdl_Clavier_Mini writes these through the public
' properties and reuses an open instance when it finds one. When it does, any value a call leaves
' unset keeps what an earlier call stored.
Namespace Fonction_LDiag
Partial Friend Class Frame_Mini_Clavier_Num

    ''' <summary>
    ''' Afficher_Clavier_num copies this from its argument on every call. Afficher_Clavier_simple
    ''' sets it to False only when it has to create a new instance.
    ''' </summary>
    Private _Remplacer_directement As Boolean
    ''' <summary>
    ''' Only the reference is stored, with no copy, so later changes the caller makes to its list
    ''' are visible here too.
    ''' </summary>
    Private _Liste_des_cases_suivantes As List(Of Object)
    Private _Liste_des_cases_suivantes_nom As List(Of String)
    ''' <summary>
    ''' Typed as Object, so it accepts whatever Afficher_Clavier_num receives as Formulaire.
    ''' </summary>
    Private _Frmparent As Object
    ''' <summary>
    ''' Both display routines in Mdl_Clavier_Mini set this on every call, before the form is shown.
    ''' </summary>
    Private _MonControl_clavier_mini As Control

    Public Property Label_Mesures_Text As String
        Get
            Return Nothing
        End Get
        Set(value As String)
        End Set
    End Property

    Public Property Frmparent As Object
        Get
            Return _Frmparent
        End Get
        Set(value As Object)
            _Frmparent = value
        End Set
    End Property

    Public Property MonControl_clavier_mini As Control
        Get
            Return _MonControl_clavier_mini
        End Get
        Set(value As Control)
            _MonControl_clavier_mini = value
        End Set
    End Property

    Public Property Remplacer_directement As Boolean
        Get
            Return _Remplacer_directement
        End Get
        Set(value As Boolean)
            _Remplacer_directement = value
        End Set
    End Property

    Public Property Liste_des_cases_suivantes As List(Of Object)
        Get
            Return _Liste_des_cases_suivantes
        End Get
        Set(value As List(Of Object))
            _Liste_des_cases_suivantes = value
        End Set
    End Property

    Public Property Liste_des_cases_suivantes_nom As List(Of String)
        Get
            Return _Liste_des_cases_suivantes_nom
        End Get
        Set(value As List(Of String))
            _Liste_des_cases_suivantes_nom = value
        End Set
    End Property

    Public Sub Traduction(_Langue As Torlavo.Fonction_Communes.C_Langues_Logiciel.C_Langue_Logiciel)
    End Sub

    Private Sub Frame_Mini_Clavier_Num_FormClosed(sender As Object, e As FormClosingEventArgs)
    End Sub

    Private Sub Frame_Mini_Clavier_Num_Load(sender As Object, e As EventArgs)
    End Sub

    Private Sub Frame_Mini_Clavier_Num_Resize(sender As Object, e As EventArgs)
    End Sub

    Public Function Arccos(X As Double) As Double
        Return 0
    End Function

    Private Sub Picture1_MouseMove(sender As Object, e As MouseEventArgs)
    End Sub

    Private Sub Button7_Click(sender As Object, e As EventArgs)
    End Sub

    Private Sub ButtonOk_Click(sender As Object, e As EventArgs)
    End Sub

    Private Sub ButtonEff_Click(sender As Object, e As EventArgs)
    End Sub

    Private Sub ButtonSupp_Click(sender As Object, e As EventArgs)
    End Sub

End Class
End Namespace
