' Keeps one process-wide List of C_DPE_CasTest in a shared field. It is reached either through a
' getter that first calls Creer_DPE_CasTest when the field is Nothing, or through the
' _SansCreation property, which reads and writes the same field without that call.
Namespace Virtualisation
Friend Class Liste_DPE_CasTest

    Private Shared _DPE_CasTest As List(Of C_DPE_CasTest)


    Public Shared Sub Creer_DPE_CasTest()

    End Sub


    Public Shared Property DPE_CasTest As List(Of C_DPE_CasTest)
        Get
            If _DPE_CasTest Is Nothing Then
                Creer_DPE_CasTest()
            End If
            Return _DPE_CasTest
        End Get

        Set(ByVal value As List(Of C_DPE_CasTest))
            _DPE_CasTest = value
        End Set
    End Property
    Public Shared Property DPE_CasTest_SansCreation As List(Of C_DPE_CasTest)
        Get
            Return _DPE_CasTest
        End Get
        Set(ByVal value As List(Of C_DPE_CasTest))
            _DPE_CasTest = value
        End Set
    End Property

End Class
End Namespace
