' Holds the program-wide cloud settings object and a folder download function that reports its
' outcome as a Boolean.
Imports System.Collections.Generic
Imports GemBox.Spreadsheet
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing
Imports System.Security.Cryptography
Imports System.Management
Imports System.Web
Imports System.Windows.Forms.DataVisualization.Charting
Imports System.Data.OleDb
Imports System.Data.SQLite
Imports Torlavo.Virtualisation
Imports Torlavo.TalleFen

Namespace Virtualisation
Module Mdl_Fonction_cloud

    ''' <summary>
    ''' Created with the module and shared by every reader; assigning a new instance changes what
    ''' all later readers see.
    ''' </summary>
    Public Parametres_Cloud As New C_Parametres_Cloud
#Region "Dossiers / Fichiers"

    ''' <summary>
    ''' Returns True for any input without touching the error flag or the problem-folder list passed
    ''' by reference.
    ''' </summary>
    Public Function Cloud_DownLoad_dossier_TR(ByRef _presence_erreur_dossier As Boolean, _id_a_traiter_web As String, _id_a_traiter_local As String, _etat_clos_a_traiter_local As String, ByRef _liste_des_dossier_posant_pb_au_telechargement As List(Of String), raison_transfert As String) As Boolean


        Return True
    End Function

#End Region


End Module
End Namespace
