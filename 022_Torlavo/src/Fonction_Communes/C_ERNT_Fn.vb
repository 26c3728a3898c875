' Declares only Shared members, so callers reach them through the class name without an instance.
' Two private Graphics fields hold state that every caller in the process shares, and both start
' as Nothing. Public routines take either a type string and a reference string, or several site
' counts, together with a destination path. Parameterless functions each return an Image. Two
' private helpers take an Image or an Integer.
Imports Torlavo.Fonction_Communes.C_Mode_Client
Imports Torlavo.Fonction_Communes.C_Langues_Logiciel
Imports Torlavo.Fonction_Communes.C_Licences_Types

Imports Torlavo.Fonction_Communes.Fonctions_Communes_Restrictions
Imports Torlavo.Fonction_Communes.C_Calcul_prix_AFs


Imports Torlavo.Fonction_Communes.Fonctions_Communes
Imports System.Drawing.Imaging


Imports System.Runtime.InteropServices.Marshal


Imports Torlavo.Fonction_Communes.C_Affichage
Imports Microsoft.Win32


Namespace Torlavo.Fonction_Communes
Public Class C_ERNT_Fn


#Region "Créer_les_images_ERPS"

    ''' <summary>
    ''' Because it is Shared, one reference serves every call in the process, so concurrent callers
    ''' would use the same object; it is Nothing until assigned.
    ''' </summary>
    Private Shared Afficher_g As Graphics = Nothing


    Private Shared temp__m_BufferGraphics As Graphics = Nothing

    Public Shared Sub Creer_Image(ByVal _type_rique As String, ByVal Repere As String, ByVal chemin As String)

    End Sub


    Public Shared Sub Creer_Image_Synthese_ERPS(ByVal _nb_sites_BASOL As Integer, ByVal _nb_sites_BASAS As Integer, ByVal _nb_sites_total As Integer, ByVal chemin As String)

    End Sub

    ''' <summary>
    ''' Works like the first synthesis routine, but the BASAS count is split into three parts; the
    ''' total is still passed as its own argument rather than derived from the other counts.
    ''' </summary>
    Public Shared Sub Creer_Image_Synthese_ERPS_V2(ByVal _nb_sites_BASOL As Integer, ByVal _nb_sites_BASAS_Actif As Integer, ByVal _nb_sites_BASAS_Termine As Integer, ByVal _nb_sites_BASAS_Inconues As Integer, ByVal _nb_sites_total As Integer, ByVal chemin As String)

    End Sub


    Public Shared Function Image_ERPS_pictoBasias() As Image

    End Function

    Public Shared Function Image_ERPS_pictoBasiasInconnu() As Image

    End Function

    Public Shared Function Image_ERPS_pictoBasiasTermine() As Image

    End Function

    Public Shared Function Image_ERPS_pictoBasol() As Image

    End Function

#End Region


#Region "Créer_les_images_ICPE"

    Public Shared Function Image_ICPE_Bovin() As Image

    End Function

    Public Shared Function Image_ICPE_Carriere() As Image

    End Function

    Public Shared Function Image_ICPE_NonSEVESO() As Image

    End Function

    Public Shared Function Image_ICPE_Porc() As Image

    End Function

    Public Shared Function Image_ICPE_SEVESO() As Image

    End Function

    Public Shared Function Image_ICPE_Volaille() As Image

    End Function

#End Region


    Private Shared Function Graphics_FromImage(ByVal ___m_BufferBitmap As Image) As System.Drawing.Graphics

    End Function


    Private Shared Sub Patienter_x_secondes(ByVal value As Integer)

    End Sub


End Class
End Namespace
