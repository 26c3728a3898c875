' Plain record pairing a Local with its Surface and HSP, all text.
Namespace Virtualisation
    Friend Class C_Z_DPE_2012_HSP_Details

        Public Property Local As String
        Public Property Surface As String
        Public Property HSP As String

    End Class
End Namespace
