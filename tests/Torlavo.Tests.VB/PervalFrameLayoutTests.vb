Namespace Part011

    Public Class PervalFrameLayoutTests

        ''' <summary>
        ''' Each control of the apartment's and the premises' description frames lies inside the window, apart from the
        ''' others, so that it shows and takes the clicks; each check box shows a caption.
        ''' </summary>
        <Theory>
        <InlineData("A", 145)>
        <InlineData("L", 97)>
        Public Sub The_apartment_and_premises_frames_controls_lie_apart_inside_them(genre As String, nombre As Integer)
            Using f As Form = If(genre = "A", New Global.Torlavo.mDescr.FramePERVALAppartment(), CType(New Global.Torlavo.mDescr.FramePERVALLocalA(), Form))
                f.Show()
                Dim cadres As New List(Of System.Drawing.Rectangle)
                Dim parcourir As Action(Of Control, System.Drawing.Rectangle) =
                    Sub(parent, zone)
                        For Each c As Control In parent.Controls
                            Dim r As System.Drawing.Rectangle = c.Bounds
                            r.Offset(zone.Location)
                            Assert.True(zone.Contains(r), c.Name)
                            If TypeOf c Is CheckBox Then Assert.NotEqual("", c.Text)
                            If TypeOf c Is GroupBox Then parcourir(c, r) Else cadres.Add(r)
                        Next
                    End Sub
                parcourir(f, f.ClientRectangle)
                Assert.Equal(nombre, cadres.Count)
                Assert.All(cadres, Sub(r) Assert.Equal(1, cadres.Where(Function(s) s.IntersectsWith(r)).Count()))
            End Using
        End Sub

        ''' <summary>Each energy check box of the house frame takes the click at its centre.</summary>
        <Fact>
        Public Sub The_house_frames_energy_check_boxes_each_take_their_click()
            Using f As New Global.Torlavo.mDescr.FramePERVALMaison()
                f.Show()
                For Each c In f.Controls.OfType(Of CheckBox)().Where(Function(b) b.Name.StartsWith("Chk_PERVAL_M_Energie"))
                    Dim centre As New System.Drawing.Point(c.Left + c.Width \ 2, c.Top + c.Height \ 2)
                    Assert.Same(c, f.GetChildAtPoint(centre))
                Next
            End Using
        End Sub

    End Class

End Namespace
