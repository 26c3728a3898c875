Option Explicit On
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports Microsoft.VisualBasic.FileIO.FileSystem

''' <summary>
''' All lookups share one signature: two String codes in, a System.Drawing.Image out. A caller can
''' pick one by name and pass the same pair of codes to any of them. As a Module, its members are
''' Shared and reachable without qualification wherever Torlavo.mInc.Img is imported.
''' </summary>
Public Module Mdl_Images

    ''' <summary>
    ''' Module fields exist once for the whole process, not once per caller. They are separate from
    ''' the Code_images and Code_images2 parameters, which carry no underscore and so never refer to
    ''' these fields.
    ''' </summary>
    Private _Code_images As String = ""
    Private _Code_images2 As String = ""

    ''' <summary>
    ''' Every lookup here returns Nothing, whatever the two codes hold, including Nothing or empty
    ''' strings. A caller must check the result before reading Width or Height or drawing it, since
    ''' doing so on Nothing throws NullReferenceException. Assigning the result to a
    ''' PictureBox.Image just leaves the box empty.
    ''' </summary>
    Public Function Image_Incendie_Aide_11000(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return Nothing
    End Function

    Public Function Image_Incendie_Aide_11200(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return Nothing
    End Function

    ''' <summary>
    ''' The numeric suffixes are not sorted in this file, and several differ only by a trailing
    ''' zero: 1210 here versus 12100 further down, or 1220 versus 12200. Find a lookup by its full
    ''' name, not by its position.
    ''' </summary>
    Public Function Image_Incendie_Aide_1210(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return Nothing
    End Function

    Public Function Image_Incendie_Aide_12130(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return Nothing
    End Function

    Public Function Image_Incendie_Aide_12210(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return Nothing
    End Function

    Public Function Image_Incendie_Aide_13100(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return Nothing
    End Function

    Public Function Image_Incendie_Aide_13300(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return Nothing
    End Function

    Public Function Image_Incendie_Aide_15000(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return Nothing
    End Function

    Public Function Image_Incendie_Aide_15200(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return Nothing
    End Function

    Public Function Image_Incendie_Aide_2100(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return Nothing
    End Function

    Public Function Image_Incendie_Aide_2300(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return Nothing
    End Function

    Public Function Image_Incendie_Aide_4000(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return Nothing
    End Function

    Public Function Image_Incendie_Aide_4200(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return Nothing
    End Function

    Public Function Image_Incendie_Aide_6100(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return Nothing
    End Function

    Public Function Image_Incendie_Aide_6300(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return Nothing
    End Function

    Public Function Image_Incendie_Aide_8200(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return Nothing
    End Function

    Public Function Image_Incendie_Aide_8400(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return Nothing
    End Function


    ''' <summary>
    ''' The Images_Presentation lookups take the same two codes as the Aide ones and, like them,
    ''' return Nothing.
    ''' </summary>
    Public Function Image_Incendie_Images_Presentation_0(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return Nothing
    End Function

    Public Function Image_Incendie_Images_Presentation_1(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return Nothing
    End Function

    Public Function Image_Incendie_Aide_0(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return Nothing

    End Function

    Public Function Image_Incendie_Aide_1(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return Nothing
    End Function

    Public Function Image_Incendie_Aide_1000(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return Nothing
    End Function

    Public Function Image_Incendie_Aide_10000(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return Nothing
    End Function

    Public Function Image_Incendie_Aide_10100(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return Nothing
    End Function

    Public Function Image_Incendie_Aide_10200(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return Nothing
    End Function

    Public Function Image_Incendie_Aide_10300(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return Nothing
    End Function

    Public Function Image_Incendie_Aide_10400(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return Nothing
    End Function

    Public Function Image_Incendie_Aide_10500(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return Nothing
    End Function

    Public Function Image_Incendie_Aide_10600(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return Nothing
    End Function

    Public Function Image_Incendie_Aide_1100(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return Nothing
    End Function

    Public Function Image_Incendie_Aide_1110(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return Nothing
    End Function

    Public Function Image_Incendie_Aide_11100(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return Nothing
    End Function

    Public Function Image_Incendie_Aide_11300(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return Nothing
    End Function

    Public Function Image_Incendie_Aide_1200(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return Nothing
    End Function

    Public Function Image_Incendie_Aide_12000(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return Nothing
    End Function

    Public Function Image_Incendie_Aide_12100(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return Nothing
    End Function

    Public Function Image_Incendie_Aide_12110(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return Nothing
    End Function

    Public Function Image_Incendie_Aide_12120(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return Nothing
    End Function

    Public Function Image_Incendie_Aide_1220(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return Nothing
    End Function

    Public Function Image_Incendie_Aide_12200(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return Nothing
    End Function

    Public Function Image_Incendie_Aide_1230(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return Nothing
    End Function

    Public Function Image_Incendie_Aide_13200(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return Nothing
    End Function

    Public Function Image_Incendie_Aide_13400(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return Nothing
    End Function

    Public Function Image_Incendie_Aide_13500(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return Nothing
    End Function

    Public Function Image_Incendie_Aide_14000(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return Nothing
    End Function

    Public Function Image_Incendie_Aide_14100(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return Nothing
    End Function

    Public Function Image_Incendie_Aide_14200(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return Nothing
    End Function

    Public Function Image_Incendie_Aide_14300(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return Nothing
    End Function

    Public Function Image_Incendie_Aide_14400(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return Nothing
    End Function

    Public Function Image_Incendie_Aide_14500(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return Nothing
    End Function

    Public Function Image_Incendie_Aide_14600(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return Nothing
    End Function

    Public Function Image_Incendie_Aide_14700(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return Nothing
    End Function

    Public Function Image_Incendie_Aide_15100(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return Nothing
    End Function

    Public Function Image_Incendie_Aide_16100(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return Nothing
    End Function

    Public Function Image_Incendie_Aide_16110(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return Nothing
    End Function

    Public Function Image_Incendie_Aide_16120(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return Nothing
    End Function

    Public Function Image_Incendie_Aide_16210(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return Nothing
    End Function

    Public Function Image_Incendie_Aide_17000(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return Nothing
    End Function

    Public Function Image_Incendie_Aide_17100(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return Nothing
    End Function

    Public Function Image_Incendie_Aide_17200(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return Nothing
    End Function


    Public Function Image_Incendie_Aide_2(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return Nothing
    End Function

    Public Function Image_Incendie_Aide_2000(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return Nothing
    End Function


    Public Function Image_Incendie_Aide_2200(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return Nothing
    End Function

    Public Function Image_Incendie_Aide_3100(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return Nothing
    End Function

    Public Function Image_Incendie_Aide_3200(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return Nothing
    End Function

    Public Function Image_Incendie_Aide_3300(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return Nothing
    End Function

    Public Function Image_Incendie_Aide_4100(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return Nothing
    End Function

    Public Function Image_Incendie_Aide_4300(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return Nothing
    End Function

    Public Function Image_Incendie_Aide_5000(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return Nothing
    End Function

    Public Function Image_Incendie_Aide_5100(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return Nothing
    End Function

    Public Function Image_Incendie_Aide_5200(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return Nothing
    End Function

    Public Function Image_Incendie_Aide_5300(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return Nothing
    End Function

    Public Function Image_Incendie_Aide_5400(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return Nothing
    End Function

    Public Function Image_Incendie_Aide_5500(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return Nothing
    End Function

    Public Function Image_Incendie_Aide_6000(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return Nothing
    End Function

    Public Function Image_Incendie_Aide_6200(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return Nothing
    End Function

    Public Function Image_Incendie_Aide_7100(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return Nothing
    End Function

    Public Function Image_Incendie_Aide_7200(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return Nothing
    End Function

    Public Function Image_Incendie_Aide_8100(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return Nothing
    End Function

    Public Function Image_Incendie_Aide_8300(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return Nothing
    End Function

    Public Function Image_Incendie_Aide_9000(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return Nothing
    End Function

    Public Function Image_Incendie_Aide_9100(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return Nothing
    End Function


    ''' <summary>
    ''' These suffixes mix digits and letters (1, 12, 4, 8, A1, A2), so the name cannot be built
    ''' from a number alone. Each lookup must be called by its literal name.
    ''' </summary>
    Public Function Image_Incendie_consignes_1(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return Nothing
    End Function

    Public Function Image_Incendie_consignes_12(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return Nothing
    End Function

    Public Function Image_Incendie_consignes_4(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return Nothing
    End Function

    Public Function Image_Incendie_consignes_8(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return Nothing
    End Function

    Public Function Image_Incendie_consignes_A1(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return Nothing
    End Function

    Public Function Image_Incendie_consignes_A2(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return Nothing
    End Function

    ''' <summary>
    ''' Images_Autres_equipements has no suffix, unlike every other lookup here, yet it takes the
    ''' same two codes and also returns Nothing.
    ''' </summary>
    Public Function Image_Incendie_Images_Autres_equipements(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return Nothing
    End Function
End Module
