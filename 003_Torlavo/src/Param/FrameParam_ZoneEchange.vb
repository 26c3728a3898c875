Imports Torlavo.Log
Imports Torlavo.Data
Imports Torlavo.Param
Imports System.Drawing.Drawing2D


Namespace Param
Friend Class FrameParam_ZoneEchange
    ''' <summary>
    ''' Only the Valider button sets this to OK; Form.DialogResult is never set here, so this field
    ''' carries the result.
    ''' </summary>
    Friend resultat As DialogResult

    Public Sub New()

        ' Cet appel est requis par le concepteur.
        InitializeComponent()

        ' Ajoutez une initialisation quelconque après l'appel InitializeComponent().

        '' AFFICHAGE DANS LA LANGUE CHOISIE
        Torlavo.MultiLanguage.LanguageManagerEnglish.MultiLanguage_Form(Me)

    End Sub


#Region "BOUTON FORM"

    Private Sub BtnValider_Click(sender As Object, e As EventArgs) Handles BtnValider.Click


        Dim abc As System.Globalization.CultureInfo = System.Globalization.CultureInfo.CurrentCulture
        If abc.ToString = "fr" Then

            ' Set before Close so the value is in place once the dialog has closed.
            Me.resultat = DialogResult.OK

            Me.Close()
        Else

            Me.resultat = DialogResult.OK

            Me.Close()

        End If
    End Sub

#End Region


End Class
End Namespace
