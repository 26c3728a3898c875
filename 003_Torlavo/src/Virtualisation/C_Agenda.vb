' Holds one agenda entry as a flat record of public String properties, with no logic of its own.
Imports Microsoft.Office.Interop
Imports System.Web.Script.Serialization
Imports Newtonsoft.Json

Namespace Virtualisation
Class C_Agenda

    Public Property Ref As String
    Public Property Tache As String
    Public Property Localisation As String
    ''' <summary>
    ''' The dates, times, duration and whole-day flag are all plain strings, so no format, order or
    ''' range between them is enforced here, and callers must parse and check them.
    ''' </summary>
    Public Property Date_debut As String
    Public Property Date_fin As String
    Public Property Heure_debut As String
    Public Property Heure_fin As String
    Public Property Durée As String
    Public Property Journe_complete As String
    Public Property Priorite As String
    Public Property Avancement As String
    Public Property Catergorie As String
    Public Property Notes As String
    Public Property Repeter_tache As String
    Public Property Donnee1 As String
    Public Property CouleurA As String
    Public Property CouleurR As String
    Public Property CouleurG As String
    Public Property CouleurB As String

End Class
End Namespace
