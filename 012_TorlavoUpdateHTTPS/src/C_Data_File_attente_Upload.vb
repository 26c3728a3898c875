''' <summary>
''' One file waiting in the HTTPS upload queue, as a queue file (.cmdll: its three lines; .cmxml: this class
''' in XML) names it: the local file, the server folder it goes to and the base (account) on the server.
''' Public, as the XmlSerializer that reads the .cmxml files asks.
''' </summary>
Public Class C_Data_File_attente_Upload
    Public Fichier_local As String
    Public Repertoire_distant As String
    Public ID_base As String
    ''' <summary>The queue file that named this upload, deleted once the file is sent.</summary>
    <Xml.Serialization.XmlIgnore> Public Fichier_commande As String
End Class
