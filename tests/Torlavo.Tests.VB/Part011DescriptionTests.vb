Imports Torlavo.mDescr

Namespace Part011

    Public Class Part011DescriptionTests

        ''' <summary>Each description frame of a property opens with its controls.</summary>
        <Fact>
        Public Sub Each_property_description_frame_opens()
            Dim frames As Form() = {New FramePERVALMaison(), New FramePERVALAppartment(),
                                    New FramePERVALImmeuble(), New FramePERVALBienViticole()}
            For Each f As Form In frames
                Using f
                    f.Show()
                    Assert.True(f.Visible, f.Name)
                    Assert.NotEmpty(f.Controls)
                    f.Close()
                End Using
            Next
        End Sub

    End Class

End Namespace
