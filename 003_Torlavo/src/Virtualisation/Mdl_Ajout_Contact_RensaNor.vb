' Keeps module-wide state for adding Rensanor contacts, two screen positions and a shared list of
' strings, plus a function that takes a folder, an identifier and a mail list.
Imports System.Collections.Generic
Imports System.Web
Imports GemBox.Spreadsheet
Imports GemBox.Pdf
Imports GemBox.Pdf.Objects
Imports System.Data.SqlClient
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing
Imports System.IO.Compression
Imports System.Security.Cryptography
Imports System.Windows.Forms.DataVisualization.Charting
Imports System.Data.SQLite
Imports Newtonsoft.Json
Imports System.Xml.Serialization
Imports System.Web.UI.WebControls
Imports System.Web.UI
Imports Torlavo.Fonction_Communes

Namespace Virtualisation
Module Mdl_Ajout_Contact_RensaNor
    ''' <summary>
    ''' Point is a structure, so both positions start at (0, 0) until code assigns them.
    ''' </summary>
    Friend location_Input_Ajouter_Contact_RENSANOR_Automatique As System.Drawing.Point
    Friend location_Input_Ajouter_Contact_RENSANOR_Manuellement As System.Drawing.Point
    Public Input_texte_Ajout_Contat_Rensanor As List(Of String)

    ''' <summary>
    ''' Returns True for any input and assigns neither ByRef argument, so the caller's identifier
    ''' and list come back as they went in.
    ''' </summary>
    Public Function DMD_Formulaire_Envoyer_Mail_Rensanor_v2(_C__Dossier As C__Dossier, ByRef __Txt_Id_Rensanor As String, ByRef _liste_e_mails_a_envoyer_occasionnel As List(Of String)) As Boolean


        Return True

    End Function


End Module
End Namespace
