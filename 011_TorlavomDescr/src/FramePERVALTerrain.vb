' A form for the land (PERVAL terrain) details: it fills its text boxes from the PVTadresse table
' when it loads, and writes them back when the user clicks Valider. The Recuperer button hands off
' to CreateVTRtoPDF_PERVAL. Reading goes through sdb.EmmDlgRdDLookup, one call per field. Writing
' builds one UPDATE from fields queued with sdb.LoadFld and runs it on UInstance.dbV.DbDt6.
Imports Microsoft.VisualBasic.ApplicationServices
Imports Microsoft.VisualBasic.Logging
Imports System.Data.OleDb

Imports Torlavo.Ressources
Imports Torlavo.PDF

Partial Public Class FramePERVALTerrain
    Private _noEvents As Boolean
    Private _formLoaded As Boolean

    Public Sub New()
        MyBase.New()
        InitializeComponent()


    End Sub

    ''' <summary>
    ''' Places the window at 50,50 from the screen's top-left corner, then fills the fields, so the
    ''' values are there before the user sees the form.
    ''' </summary>
    Private Sub OnLoadFramePrint(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Left = 50
        Me.Top = 50
        Me.LoadConfig()
    End Sub

#Region "Chargement de la config                                                          "
    Private Sub LoadConfig()

        Dim strsql As String


        Me.Txt_Perval_T_Adresse_Ville.Text = sdb.EmmDlgRdDLookup(strsql, "AdE", "PVTadresse", "ville")
        Me.Txt_PERVAL_T_Largeur.Text = sdb.EmmDlgRdDLookup(strsql, "AdE", "PVTadresse", "LargeurTerrain")
        Me.Txt_Perval_T_Adresse_complementAdresse.Text = sdb.EmmDlgRdDLookup(strsql, "AdE", "PVTadresse", "complementAdresse")
        Me.Txt_Perval_T_Adresse_adresse.Text = sdb.EmmDlgRdDLookup(strsql, "AdE", "PVTadresse", "adresse")
        Me.Txt_Perval_T_Adresse_complement.Text = sdb.EmmDlgRdDLookup(strsql, "AdE", "PVTadresse", "complement")
        Me.Txt_PERVAL_T_Surface.Text = sdb.EmmDlgRdDLookup(strsql, "AdE", "PVTadresse", "Supterrain")
        ' Unlike the other boxes, the coefficient comes from the ValeurEnum column of enum_CC and
        ' is not written back when Valider is clicked.
        Me.Txt_PERVAL_T_Coefficient.Text = sdb.EmmDlgRdDLookup(strsql, "DDI", "enum_CC", "ValeurEnum")
        Me.Txt_Perval_T_Adresse_numero.Text = sdb.EmmDlgRdDLookup(strsql, "AdE", "PVTadresse", "numero")
        Me.Txt_Perval_T_Adresse_CP.Text = sdb.EmmDlgRdDLookup(strsql, "AdE", "PVTadresse", "code_postal")
        Me.Txt_PERVAL_T_NumLot.Text = sdb.EmmDlgRdDLookup(strsql, "AdE", "PVTadresse", "NumLot")
    End Sub

#End Region

#Region "Création du PDF                                                                  "
    Private Sub Btn_PERVAL_T_Valider_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_PERVAL_T_Valider.Click
        Dim strsql As String
        Dim irep As Integer

        ' DbDt6 must exist before ExecuteNonQuery below, so init_adresse is called only when it is
        ' still Nothing.
        If IsNothing(UInstance.dbV.DbDt6) Then

            UInstance.dbV.init_adresse()

        End If

        Call sdb.EmmcreUsrDB()
        ' Opens the field list for PVTadresse; the LoadFld calls add to it and SetFld then turns
        ' it into the SET clause.
        sdb.InitLoadFld("AdE", "PVTadresse")

        sdb.LoadFld("ville", Txt_Perval_T_Adresse_Ville.Text)
        sdb.LoadFld("LargeurTerrain", Txt_PERVAL_T_Largeur.Text)
        sdb.LoadFld("complementAdresse", Txt_Perval_T_Adresse_complementAdresse.Text)
        sdb.LoadFld("adresse", Txt_Perval_T_Adresse_adresse.Text)
        sdb.LoadFld("SupTerrain", Txt_PERVAL_T_Surface.Text)
        sdb.LoadFld("complement", Txt_Perval_T_Adresse_complement.Text)
        sdb.LoadFld("numero", Txt_Perval_T_Adresse_numero.Text)
        sdb.LoadFld("code_postal", Txt_Perval_T_Adresse_CP.Text)
        sdb.LoadFld("NumLot", Txt_PERVAL_T_NumLot.Text)

        ' With no WHERE clause, the UPDATE sets these columns on every row of PVTadresse.
        strsql = "UPDATE [PVTadresse]  SET " & sdb.SetFld() & ";"
        irep = UInstance.dbV.DbDt6.ExecuteNonQuery(CommandType.Text, strsql)


    End Sub

#End Region

#Region "Solution n°2 Transformer en PDF avec Acrobat + Fmw OutiL COMMUN PDFt                   "
    Private Sub Generer_PDF()
    End Sub

#End Region

#Region "Récuperer le journal de création                                                   "

    Private Sub Btn_PERVAL_T_Recuperer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_PERVAL_T_Recuperer.Click

        CreateVTRtoPDF_PERVAL()
    End Sub

#End Region

End Class
