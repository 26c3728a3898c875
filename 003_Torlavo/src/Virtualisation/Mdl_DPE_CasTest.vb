Namespace Virtualisation
''' <summary>
''' What the DPE test cases' window (Frm_DPE_CasTest) asks of its module. MDI_Parent_Bases stands for its host, the
''' bases' MDI window: it holds the test cases' columns that the host shares with the window (one list a column, a
''' test case at the same index in each).
''' </summary>
Friend Module MDI_Parent_Bases
    Friend ReadOnly DTGV_CasTest_Type As New List(Of String)
    Friend ReadOnly DTGV_CasTest_Nom As New List(Of String)
    Friend ReadOnly DTGV_CasTest_Description As New List(Of String)
    Friend ReadOnly DTGV_CasTest_Conso As New List(Of String)
End Module

Friend Module Mdl_DPE_CasTest
    ''' <summary>Fills the test cases' grid anew from MDI_Parent_Bases' lists, one row a test case.</summary>
    Friend Sub initialiser_grille(ByVal _Dtgv As DataGridView)
        _Dtgv.Rows.Clear()
        For i As Integer = 0 To MDI_Parent_Bases.DTGV_CasTest_Type.Count - 1
            _Dtgv.Rows.Add(MDI_Parent_Bases.DTGV_CasTest_Type(i), MDI_Parent_Bases.DTGV_CasTest_Nom(i),
                           MDI_Parent_Bases.DTGV_CasTest_Description(i), MDI_Parent_Bases.DTGV_CasTest_Conso(i))
        Next
    End Sub
End Module

''' <summary>Debug texts, to the program's log (016's SerilogBootstrapper).</summary>
Friend Class LogHelper
    Friend Shared Sub LogInfo(ByVal _Texte As String)
        Fonction_Communes.SerilogBootstrapper.LogDebugTxt(_Texte)
    End Sub
End Class

''' <summary>The choice of PDF files.</summary>
Friend Class Gestion_PDF
    ''' <summary>Lets the user pick PDF files: their paths (none when cancelled).</summary>
    Friend Shared Function Browse_Pdf_files() As String()
        Using choix As New OpenFileDialog With {.Filter = "PDF (*.pdf)|*.pdf", .Multiselect = True}
            If choix.ShowDialog() <> DialogResult.OK Then Return New String() {}
            Return choix.FileNames
        End Using
    End Function
End Class
End Namespace
