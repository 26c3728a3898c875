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

        ''' <summary>The frame of the other lead (CREP) elements lists its 18 element buttons once loaded.</summary>
        <Fact>
        Public Sub The_other_lead_elements_frame_lists_its_buttons_when_it_opens()
            Using f As New FrameDescription_Crep_Autres()
                Assert.Null(f.TableauBoutons)
                f.Show()
                Assert.Equal(18, f.TableauBoutons.Count)
                Assert.Same(f.Btn_Element17, f.TableauBoutons(17))
            End Using
        End Sub

    End Class

End Namespace
