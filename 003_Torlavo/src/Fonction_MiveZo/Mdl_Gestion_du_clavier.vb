Imports System.Windows.Forms
Namespace Fonction_MiveZo
''' <summary>
''' Module fields live for the whole process and are shared by every form that uses this module.
''' </summary>
Module Mdl_Gestion_du_clavier
    Private _Derniere_Form_Touvee As Form = Nothing
    Private DernierTimer_Click As Double = 0
    Private Nom_dernier_control As String = ""
    Private DernierTimer_Click_Listbox As Double = 0
    ''' <summary>
    ''' Cette fonction parcours tous les controles d'une FORM afin d'ajouter un ecouteur d'evenement.
    ''' </summary>
    ''' <param name="frm">
    ''' C'est la FORM dont il faut parcourir les controles des parser afin d'associer les ecouteurs d'evenement
    ''' </param>
    ''' <history>
    ''' 19/12/2014 : Suite a des pb de fuite memoire sur les fonctions parcourants tous les controles sans sortir,  le parcours de la collection Form.Controls est remonte 
    '''              d'un niveau dans la hierarchie des fonctions...
    ''' </history>  
    Public Sub Ajouter_handler_clavier(ByRef frm As Form)

    End Sub
    ''' <summary>
    ''' Cette fonction associe un clavier visuel a tous les controles types susceptibles d'en avoir un dans la collection passee en parametre
    ''' </summary>
    ''' <param name="_Controls">
    ''' La collection de controles en entree
    ''' </param>
    ''' <history>
    ''' 19/06/2012 : En prevision d'une fuite memoire, suppression de la recursivite, replacement par des boucles
    ''' </history>
    Friend Sub Ajouter_handler_clavier(ByRef _Controls As Control.ControlCollection)

    End Sub

    Private Sub Ajouter_handler_clavier_tr(ByRef cc As Control)

    End Sub

    ''' <summary>
    ''' The signature matches MouseEventHandler, so AddHandler can attach it to any control's
    ''' MouseDown.
    ''' </summary>
    Public Sub DMD_Ouverture_ClavierVisuel_MouseDown(sender As Object, e As MouseEventArgs)

    End Sub

    Public Sub DMD_Ouverture_ClavierVisuel_Direct()

    End Sub

    Private Function GetFrame_Parent(_Control As Control) As Form
        Return Nothing
    End Function

    ''' <summary>
    ''' ByRef lets the callee replace the caller's control variable, not just use it.
    ''' </summary>
    Public Sub DMD_Ouverture_ClavierVisuel(ByRef _control As Control)

    End Sub

    ''' <summary>
    ''' Only the control is ByRef; list_choix passes the list reference by value, without copying
    ''' the list.
    ''' </summary>
    Public Sub DMD_Ouverture_ClavierVisuel_Listbox(ByRef _control As Control, list_choix As List(Of String))

    End Sub
End Module
End Namespace
