' Places one shared numeric keypad form next to a control that is being edited, then shows it.
' Both display routines look up an open keypad by name, create one only if none is found, and
' store it in a module field. They then pass it Frm_Langue and the target control and set a manual
' start position just below the control. Afficher_Clavier_num also passes the caption, the parent,
' the flag and the case lists. Afficher_Clavier_simple leaves those as an earlier call set them.
Imports System.Windows.Forms
Imports VIBlend.WinForms.Controls
Imports VIBlend.Utilities
Imports System.Data
Imports System.Data.SqlClient
Imports System.Math

Imports System.Xml.Serialization
Imports System.Security.Cryptography
Imports System.Drawing.Text
Imports Torlavo.Fonction_Communes.C_Langues_Logiciel

Namespace Fonction_LDiag
Module Mdl_Clavier_Mini

    ''' <summary>
    ''' After each display call this refers to the keypad last shown, so other code in the program
    ''' can reach it here.
    ''' </summary>
    Friend Frm_Mini_Clavier_Num As Frame_Mini_Clavier_Num
    ''' <summary>
    ''' Holds the screen coordinates of the target control's top-left corner, recomputed on every
    ''' display call.
    ''' </summary>
    Friend location_Frame_Mini_Clavier_Num As Point


    Private DernierTimer_Click As Double = 0


    Public Sub Afficher_Clavier_num(ByRef MonControl As Control, Label_Mesures_Text As String, Formulaire As Object, Remplacer_directement As Boolean, _Liste_des_cases_suivantes As List(Of Object), _Liste_des_cases_suivantes_nom As List(Of String), Optional Suite_a_mode_tablet As Boolean = False)

        location_Frame_Mini_Clavier_Num = MonControl.PointToScreen(Point.Empty)

        MonControl.Focus()
        MonControl.Select()

        ' Looking the form up by name lets repeated calls reconfigure and show the one open keypad
        ' instead of opening several.
        Frm_Mini_Clavier_Num = Getone_GetFormByName("Clavier_Numérique")

        If Frm_Mini_Clavier_Num Is Nothing Then


            Frm_Mini_Clavier_Num = New Frame_Mini_Clavier_Num

        End If

        Frm_Mini_Clavier_Num.Traduction(Frm_Langue)
        Frm_Mini_Clavier_Num.Label_Mesures_Text = Label_Mesures_Text

        Frm_Mini_Clavier_Num.Frmparent = Formulaire

        Frm_Mini_Clavier_Num.Remplacer_directement = Remplacer_directement

        Frm_Mini_Clavier_Num.Liste_des_cases_suivantes = _Liste_des_cases_suivantes
        Frm_Mini_Clavier_Num.Liste_des_cases_suivantes_nom = _Liste_des_cases_suivantes_nom

        Frm_Mini_Clavier_Num.MonControl_clavier_mini = MonControl


        location_Frame_Mini_Clavier_Num = MonControl.PointToScreen(Point.Empty)

        Frm_Mini_Clavier_Num.StartPosition = FormStartPosition.Manual

        ' Puts the keypad's top edge on the control's bottom edge, in screen coordinates.
        Frm_Mini_Clavier_Num.Top = location_Frame_Mini_Clavier_Num.Y + MonControl.Height

        ' Puts the keypad's right edge at the control's centre. For example, X=500, control width
        ' 100 and keypad width 300 give 500-(300-50)=250. The division yields a Double, which is
        ' rounded when assigned to Left. If X=100, the result is -150, so the check below aligns
        ' the left edges at 100 instead.
        Dim position_horizontale = location_Frame_Mini_Clavier_Num.X - ((Frm_Mini_Clavier_Num.Width) - (MonControl.Width / 2))
        If position_horizontale < 0 Then
            position_horizontale = location_Frame_Mini_Clavier_Num.X
        End If

        Frm_Mini_Clavier_Num.Left = position_horizontale

        Getone_ShowForm(Frm_Mini_Clavier_Num, FormStartPosition.Manual)

    End Sub

    ''' <summary>
    ''' Shows the keypad without a caption, parent or case lists, always aligned to the control's
    ''' left edge.
    ''' </summary>
    Public Sub Afficher_Clavier_simple(_Control As Control)

        location_Frame_Mini_Clavier_Num = _Control.PointToScreen(Point.Empty)

        _Control.Focus()
        _Control.Select()

        Frm_Mini_Clavier_Num = Getone_GetFormByName("Clavier_Numérique")

        If Frm_Mini_Clavier_Num Is Nothing Then


            Frm_Mini_Clavier_Num = New Frame_Mini_Clavier_Num With {
                .Remplacer_directement = False
            }
        End If

        Frm_Mini_Clavier_Num.Traduction(Frm_Langue)

        Frm_Mini_Clavier_Num.MonControl_clavier_mini = _Control

        location_Frame_Mini_Clavier_Num = _Control.PointToScreen(Point.Empty)

        Frm_Mini_Clavier_Num.StartPosition = FormStartPosition.Manual

        Frm_Mini_Clavier_Num.Top = location_Frame_Mini_Clavier_Num.Y + _Control.Height

        Dim position_horizontale = location_Frame_Mini_Clavier_Num.X
        Frm_Mini_Clavier_Num.Left = position_horizontale

        Getone_ShowForm(Frm_Mini_Clavier_Num, FormStartPosition.Manual)

    End Sub


    Friend Function Protection_clavier_active(_MonControl_clavier_mini As Control) As Boolean

        ' Every path ends at Return True. For any name other than Text_Longueur_Theorique, Parent
        ' is read, so the control must have a parent.
        Select Case _MonControl_clavier_mini.Name

            Case "Text_Longueur_Theorique"

            Case Else
                Select Case _MonControl_clavier_mini.Parent.Name

                    Case Else

                        Dim contexte_clavier_mini = _MonControl_clavier_mini
                        If contexte_clavier_mini IsNot Nothing Then

                            Dim ControlFrame As Control = _MonControl_clavier_mini.Parent

                            If TypeOf ControlFrame Is GroupBox Then

                            End If

                            If TypeOf ControlFrame Is vGroupBox Then

                            End If

                        End If

                End Select
        End Select

        Return True

    End Function

End Module
End Namespace
