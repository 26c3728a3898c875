Imports RalsaLin.DAO
Imports Newtonsoft.Json
Imports System.Data.SqlClient
Imports System.Data.SQLite
Imports System.IO.DriveInfo
Imports System.Reflection
Imports System.Security.Principal
Imports GemBox.Spreadsheet
Imports Newtonsoft.Json.Linq
Imports VIBlend.WinForms.Controls
Imports VIBlend.WinForms.MasterTreeGrid
Imports VIBlend.Utilities
Imports System.Windows.Forms
Imports System.Management

Namespace Fonction_Communes
Module Mdp_Environnement_Logiciel
    ''' <summary>
    ''' Each of these is created once when the module is first used, so every caller shares the same
    ''' three instances.
    ''' </summary>
    Public Ref_Variables_programme As C_Variables_programme = New C_Variables_programme
    Public Ref_Config As C_Configuration = New C_Configuration
    Public Ref_Config_Parameters As C_Configuration_Var_Parameters = New C_Configuration_Var_Parameters

    ''' <summary>
    ''' Holds a DialogResult shared across the assembly; it starts at the default value None.
    ''' </summary>
    Friend resultat_message_box As DialogResult
    ''' <summary>
    ''' These are typed as Object and stay Nothing until a caller assigns them, so a caller needs a
    ''' cast or late binding to reach their members.
    ''' </summary>
    Public FramTerrain_ObjectGLOBAL As Object
    Public FramLanceurDPE_ObjectGLOBAL As Object
    Public FramODM_ObjectGLOBAL As Object
    Public Frm_Gestion_Clients_ObjectGLOBAL As Object
    Public C_Fonction_Debug_FnCommunnes_Objet As Object
    Public C_Fonction_Debug_FnLDiag_Objet As Object

End Module
End Namespace
