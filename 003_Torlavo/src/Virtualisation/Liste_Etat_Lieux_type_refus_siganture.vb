' Keeps one application-wide list of C_Etat_Lieux_type_refus_siganture items in a single Shared
' field. Both properties read and write it, so a list assigned through either property is returned
' by the other.
Namespace Virtualisation
Friend Class Liste_Etat_Lieux_type_refus_siganture

    Private Shared _Etat_Lieux_type_refus_siganture As List(Of C_Etat_Lieux_type_refus_siganture)

    Public Shared Sub Creer_Etat_Lieux_type_refus_siganture()

    End Sub

    Public Shared Property Etat_Lieux_type_refus_siganture() As List(Of C_Etat_Lieux_type_refus_siganture)
        Get
            ' Runs Creer_Etat_Lieux_type_refus_siganture only while the field is Nothing, then
            ' returns the field as left by that call.
            If _Etat_Lieux_type_refus_siganture Is Nothing Then
                Creer_Etat_Lieux_type_refus_siganture()
            End If

            Return _Etat_Lieux_type_refus_siganture
        End Get
        Set(ByVal value As List(Of C_Etat_Lieux_type_refus_siganture))
            _Etat_Lieux_type_refus_siganture = value
        End Set
    End Property

    ''' <summary>
    ''' Reads and writes the field without the creation step, so a caller can tell whether a list
    ''' has been assigned yet.
    ''' </summary>
    Public Shared Property Etat_Lieux_type_refus_siganture_SansCreation() As List(Of C_Etat_Lieux_type_refus_siganture)
        Get
            Return _Etat_Lieux_type_refus_siganture
        End Get
        Set(ByVal value As List(Of C_Etat_Lieux_type_refus_siganture))
            _Etat_Lieux_type_refus_siganture = value
        End Set
    End Property

End Class
End Namespace
