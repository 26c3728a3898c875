' Pairs a contact identifier with that contact's data, both kept as plain strings.
Namespace Virtualisation
Class C_Contacts_Rensanor
    Public Id_Rensanor As String
    Public DATA_contact_Rensanor As String
End Class
End Namespace
