Namespace Issue25

    Public Class Issue25PervalLayoutTests

        ''' <summary>
        ''' Each control of the apartment's description frame lies inside the window, apart from the others, so that
        ''' it shows and takes the clicks.
        ''' </summary>
        <Fact>
        Public Sub The_apartment_frame_s_controls_lie_apart_inside_it()
            Using f As New Global.Torlavo.mDescr.FramePERVALAppartment()
                f.Show()
                Dim cadres As New List(Of System.Drawing.Rectangle)
                Dim parcourir As Action(Of Control, System.Drawing.Rectangle) =
                    Sub(parent, zone)
                        For Each c As Control In parent.Controls
                            Dim r As System.Drawing.Rectangle = c.Bounds
                            r.Offset(zone.Location)
                            Assert.True(zone.Contains(r), c.Name)
                            If TypeOf c Is GroupBox Then parcourir(c, r) Else cadres.Add(r)
                        Next
                    End Sub
                parcourir(f, f.ClientRectangle)
                Assert.Equal(145, cadres.Count)
                Assert.All(cadres, Sub(r) Assert.Equal(1, cadres.Where(Function(s) s.IntersectsWith(r)).Count()))
            End Using
        End Sub

    End Class

End Namespace
