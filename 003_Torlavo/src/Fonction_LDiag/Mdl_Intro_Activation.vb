' Opens the activation, licence-management, unpaid-invoice and presentation windows. Most
' launchers ask Getone_GetFormByName for an open instance and build a new one only if none is
' found. They pass options through a property or the constructor and then show the window.
' Lancer_Frm_Activation shows its window modally. The presentation window is created on a separate
' thread and kept in a module field that the other presentation routines read.
Imports System.Threading
Imports System.Drawing.Printing
Imports System.Data.SqlClient
Imports VIBlend.WinForms.Controls
Imports VIBlend.Utilities
Imports Torlavo.Fonction_Communes.C_Langues_Logiciel

Namespace Fonction_LDiag
Module Mdl_Intro_Activation


    ''' <summary>
    ''' Shared across threads: written by the routine that Lancer_Frm_Presentation_About starts, and
    ''' read by Fenetre_Frm_Presentation and Frm_Presentation_Set_Top_Most.
    ''' </summary>
    Private _Fenetre_Frm_Presentation As Frm_Presentation
    Public Sub Lancer_Frm_Activation(Optional proposer_nettoyer_activations_precedentes As Boolean = False)

        Dim Fenetre_Frm_Activation As Frm_Activation = Getone_GetFormByName("Formulaire_Activation")


        If Fenetre_Frm_Activation Is Nothing Then

            Fenetre_Frm_Activation = New Frm_Activation

            Fenetre_Frm_Activation.Proposer_nettoyer_activation_precedentes = proposer_nettoyer_activations_precedentes

            Getone_ShowFontManagedForm(Fenetre_Frm_Activation)

            ' ShowDialog blocks until the activation window closes, so this routine returns only
            ' after that.
            Fenetre_Frm_Activation.ShowDialog()

        Else

            Fenetre_Frm_Activation.Proposer_nettoyer_activation_precedentes = proposer_nettoyer_activations_precedentes

            Getone_ShowFontManagedForm(Fenetre_Frm_Activation)

            ' An already open window is moved to Left 1 and Top -20 before being shown modally
            ' again. A new window keeps the position given by the earlier show call.
            Getone_GetFormByName("Formulaire_Activation").Left = 1
            Getone_GetFormByName("Formulaire_Activation").Top = -20

            Fenetre_Frm_Activation.ShowDialog()

        End If

    End Sub
    Public Sub Lancer_Frm_ActivationV3()

        Dim Fenetre_Frm_ActivationV3 As Frm_ActivationV3 = Getone_GetFormByName("Formulaire_Activation")

        If Fenetre_Frm_ActivationV3 Is Nothing Then

            Fenetre_Frm_ActivationV3 = New Frm_ActivationV3
            Getone_ShowFontManagedForm(Fenetre_Frm_ActivationV3, FormStartPosition.CenterScreen)

        End If

        Fenetre_Frm_ActivationV3.WindowState = FormWindowState.Normal

        Getone_ShowFontManagedForm(Fenetre_Frm_ActivationV3, FormStartPosition.CenterScreen)

    End Sub

    Public Sub Lancer_Frm_Presentation_About()

        ' The thread is started and not joined, so the caller continues at once while the window
        ' is created on that thread.
        Dim MonThread_AfficherFormPresentation_About As New Thread(AddressOf Mdl_Intro_Activation.Frm_Presentation_Initialiser_Fenetre)
        MonThread_AfficherFormPresentation_About.Start()

    End Sub

    Public Function Verifier_Date_validite_maj_licences(nb_jours As Integer, masquer_licences_non_actives As Boolean) As Integer


        Return 0

    End Function


    Public Sub Lancer_GestionLicences(_FrmParent As Form, Optional proposer_nettoyer_activations_precedentes As Boolean = False)

        Dim Fenetre_Frm_GestionLicences As Frm_GestionLicences = Getone_GetFormByName("Frm_GestionLicences")

        If Fenetre_Frm_GestionLicences Is Nothing Then

            Fenetre_Frm_GestionLicences = New Frm_GestionLicences
            ' On a new window the flag is assigned after this first show call, so anything that
            ' reads it during that call sees the new instance's starting value.
            Getone_ShowFontManagedForm(Fenetre_Frm_GestionLicences, , _FrmParent)
            Fenetre_Frm_GestionLicences.Proposer_nettoyer_activation_precedentes = proposer_nettoyer_activations_precedentes

        Else
            Fenetre_Frm_GestionLicences.Proposer_nettoyer_activation_precedentes = proposer_nettoyer_activations_precedentes
        End If

        Fenetre_Frm_GestionLicences.WindowState = FormWindowState.Normal

        Getone_ShowFontManagedForm(Fenetre_Frm_GestionLicences, , _FrmParent)

    End Sub

    Public Sub ClearActivationListePourReactiver()


    End Sub

    ''' <summary>
    ''' The number of unpaid invoices downloaded with the licence; the unpaid invoices' window opens when there are
    ''' some, or when forced.
    ''' </summary>
    Public Function Lancer_Liste_Impayes(toutes_les_factures As Boolean, forcer_lancement_popup_facture As Boolean, masquer_pnl_facture_possible As Boolean) As Integer

        ' Reads only the first element. For example, a first element of "3" gives 3, so the window
        ' opens and 3 is returned. A missing or empty collection gives 0, and the window then
        ' opens only if forcer_lancement_popup_facture is True.
        Dim nombre As Integer = If(Donnees_factures_impayees_nombre Is Nothing OrElse Donnees_factures_impayees_nombre.Count = 0, 0, CInt(Donnees_factures_impayees_nombre(0)))
        If nombre > 0 OrElse forcer_lancement_popup_facture Then
            Dim fenetre As Form = Getone_GetFormByName("Frm_Gestion_Impayes")
            ' masquer_pnl_facture_possible reaches only the constructor, so a window that is
            ' already open keeps the value it was built with.
            If fenetre Is Nothing Then fenetre = New Frm_Gestion_Impayes(masquer_pnl_facture_possible)
            Getone_ShowFontManagedForm(fenetre, FormStartPosition.CenterScreen)
        End If
        Return nombre

    End Function

    Public Sub Lancer_MAJ_disponibles()


    End Sub
    Public Sub Lancer_Logs_logiciel()


    End Sub
    Public Sub Frm_Activation_Preparation_Auto_tr()
    End Sub

    Friend Function Frm_Activation_Mdl_tr(numero_serie As String, TextDescription As String, mode_silence As Boolean, ByRef _licence_secondaire As C_Liste_Licences) As Boolean


        Return True
    End Function

    ''' <summary>
    ''' Returns Nothing before the first initialisation, and may return a disposed form after the
    ''' window has closed.
    ''' </summary>
    Public Function Fenetre_Frm_Presentation() As Form

        Return _Fenetre_Frm_Presentation

    End Function
    Public Sub Frm_Presentation_Initialiser_Fenetre()


        ' Repeated calls do nothing while a live window exists. A new window is built only when
        ' none was created yet or the last one was disposed.
        If _Fenetre_Frm_Presentation Is Nothing OrElse _Fenetre_Frm_Presentation.IsDisposed = True Then


            _Fenetre_Frm_Presentation = New Frm_Presentation(Application.ProductVersion)


            Getone_ShowForm(_Fenetre_Frm_Presentation)

        End If

    End Sub

    Public Sub Frm_Presentation_Set_Top_Most(_Value_Top_Most As Boolean)

        ' Calling this before Frm_Presentation_Initialiser_Fenetre has created the window has no
        ' effect.
        If _Fenetre_Frm_Presentation Is Nothing Then
            Exit Sub
        End If

        _Fenetre_Frm_Presentation.TopMost = _Value_Top_Most

    End Sub

End Module
End Namespace
