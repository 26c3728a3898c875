Imports System.Runtime.CompilerServices
Imports Torlavo.Fonction_Communes

Namespace Param
''' <summary>
''' What the numbering screen (FrameNumerotation) reads from the main program's general settings
''' (Param's modules import them from TalleFen.Formulaire.Parametres_Généraux): the software's
''' settings object Logiciel, Init_Param_Manager that applies them, the
''' computer's name and the search of an open window.
''' </summary>
Friend Module mDL_Variables_Formulaire_General

    Friend ReadOnly Logiciel As New C_Logiciel

    ''' <summary>Applies the numbering set in Logiciel: it is saved (Numerotation.ini).</summary>
    Friend Sub Init_Param_Manager(ByVal _Logiciel As C_Logiciel)
        Call Enregistrer_Numerotation()
    End Sub

    Friend ReadOnly Property PCName As String
        Get
            Return Environment.MachineName
        End Get
    End Property

    ''' <summary>The open window of the same kind as _Frm, or Nothing.</summary>
    Friend Function FindFormular(ByVal _Frm As Form) As Form
        Return Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f IsNot _Frm AndAlso f.GetType() Is _Frm.GetType())
    End Function

End Module

''' <summary>
''' The software's settings as Logiciel gives them: the prefixes and next numbers of the automatic
''' numbering are those of Ref_Config (GNum_*_prefix, GNum_*_suffix), and the log file's path.
''' </summary>
Friend Class C_Logiciel
    Public ReadOnly prefixe As New C_Numerotation(True)
    Public ReadOnly suffixe As New C_Numerotation(False)
    Public Nom_de_Fichier_Log As String
End Class

Friend Class C_Numerotation
    Private ReadOnly _prefixe As Boolean

    Friend Sub New(ByVal __prefixe As Boolean)
        _prefixe = __prefixe
    End Sub

    Public Property Croquis As String
        Get
            Return If(_prefixe, Ref_Config.GNum_point_plan_prefix, Ref_Config.GNum_point_plan_suffix)
        End Get
        Set(value As String)
            If _prefixe Then Ref_Config.GNum_point_plan_prefix = value Else Ref_Config.GNum_point_plan_suffix = value
        End Set
    End Property

    Public Property Prelevements As String
        Get
            Return If(_prefixe, Ref_Config.GNum_prelevement_prefix, Ref_Config.GNum_prelevement_suffix)
        End Get
        Set(value As String)
            If _prefixe Then Ref_Config.GNum_prelevement_prefix = value Else Ref_Config.GNum_prelevement_suffix = value
        End Set
    End Property

    Public Property LaboPrelevements As String
        Get
            Return If(_prefixe, Ref_Config.GNum_prelevementlabo_prefix, Ref_Config.GNum_prelevementlabo_suffix)
        End Get
        Set(value As String)
            If _prefixe Then Ref_Config.GNum_prelevementlabo_prefix = value Else Ref_Config.GNum_prelevementlabo_suffix = value
        End Set
    End Property

    Public Property Photos As String
        Get
            Return If(_prefixe, Ref_Config.GNum_photo_plan_prefix, Ref_Config.GNum_photo_plan_suffix)
        End Get
        Set(value As String)
            If _prefixe Then Ref_Config.GNum_photo_plan_prefix = value Else Ref_Config.GNum_photo_plan_suffix = value
        End Set
    End Property

    Public Property MPSCA As String
        Get
            Return If(_prefixe, Ref_Config.GNum_materiaux_prefix, Ref_Config.GNum_materiaux_suffix)
        End Get
        Set(value As String)
            If _prefixe Then Ref_Config.GNum_materiaux_prefix = value Else Ref_Config.GNum_materiaux_suffix = value
        End Set
    End Property

    Public Property ZPSO As String
        Get
            Return If(_prefixe, Ref_Config.GNum_ZPSO_prefix, Ref_Config.GNum_ZPSO_suffix)
        End Get
        Set(value As String)
            If _prefixe Then Ref_Config.GNum_ZPSO_prefix = value Else Ref_Config.GNum_ZPSO_suffix = value
        End Set
    End Property
End Class

''' <summary>
''' Stand-in for the main program's general settings window, which shows the
''' dossier in progress: here its title.
''' </summary>
Friend Class ParamGeneraux
    Inherits Form

    Friend Sub Actualiser_form_informations_sup_Dossier()
        Me.Text = Ref_Variables_programme.Dossier_Client_Titre_du_Dossier
    End Sub
End Class

''' <summary>Puts a translated text on a label; without a text (none is held) the label keeps its own.</summary>
Friend Class LabelTraduction
    Friend Shared Sub Traduction(ByVal _Label As Control, ByVal _Texte As String)
        If Not String.IsNullOrEmpty(_Texte) Then _Label.Text = _Texte
    End Sub
End Class

''' <summary>
''' The label texts that FrameNumerotation asks of the language: no translation of them is held,
''' so the labels keep their French texts.
''' </summary>
Friend Module C_Langue_Logiciel_Textes_Numerotation
    <Extension> Friend Function Lbl_Prefixes(ByVal _Langue As C_Langues_Logiciel.C_Langue_Logiciel) As String
        Return ""
    End Function
    <Extension> Friend Function Lbl_Suffixex(ByVal _Langue As C_Langues_Logiciel.C_Langue_Logiciel) As String
        Return ""
    End Function
    <Extension> Friend Function Lbl_Num_Points_Croquis(ByVal _Langue As C_Langues_Logiciel.C_Langue_Logiciel) As String
        Return ""
    End Function
    <Extension> Friend Function Lbl_Num_Photos(ByVal _Langue As C_Langues_Logiciel.C_Langue_Logiciel) As String
        Return ""
    End Function
    <Extension> Friend Function Lbl_Num_MPSCA(ByVal _Langue As C_Langues_Logiciel.C_Langue_Logiciel) As String
        Return ""
    End Function
    <Extension> Friend Function Lbl_Num_ZPSO(ByVal _Langue As C_Langues_Logiciel.C_Langue_Logiciel) As String
        Return ""
    End Function
End Module

' Sub-windows of the settings window that Mdl_Traduction names (operators, towns, IT settings,
' products, components, asbestos legend): plain windows, which nothing opens.
Friend Class Frm_Operateur_Edition
    Inherits Form
End Class
Friend Class FrameParam_Parametres_Ville
    Inherits Form
End Class
Friend Class FrameParam_Parametres_InfoNum
    Inherits Form
End Class
Friend Class FrameParam_Modif_Produits
    Inherits Form
End Class
Friend Class FrameParam_Modif_Composant
    Inherits Form
End Class
Friend Class FrameParam_Modif_AmianteLegende
    Inherits Form
End Class
End Namespace
