' Serves the project's embedded pictures from a single module: each public function reads one
' strongly typed My.Resources property and returns it as a System.Drawing.Image. The functions
' share no state and need no call order, since each one stands alone and callers choose a picture
' by calling the matching function. GetImageN reads ResourceBitmapN for every N from 1 to 28, and
' the two protection-index functions read the resources of the same name. No function here does
' any lookup by string, so every image name is checked when the project compiles.
Imports System.Drawing

''' <summary>
''' Being a Module, all members are shared, and code in the same project can call them without
''' naming Mdl_Images first.
''' </summary>
Public Module Mdl_Images

    Private _Code_images As String = ChrW(95) & ChrW(95) & ChrW(95) & ChrW(95) & ChrW(122) & ChrW(101) & ChrW(115) & ChrW(97) & ChrW(102) & ChrW(100) & ChrW(101) & ChrW(116) & ChrW(101) & ChrW(115) & ChrW(115) & ChrW(114) & ChrW(115) & ChrW(100) & ChrW(102) & ChrW(56) & ChrW(55) & ChrW(54) & ChrW(97) & ChrW(102) & ChrW(100) & ChrW(118) & ChrW(100) & ChrW(115) & ChrW(102) & ChrW(103) & ChrW(100) & ChrW(102)
    Private _Code_images2 As String = ChrW(65) & ChrW(68) & ChrW(74) & ChrW(104) & ChrW(118) & ChrW(98) & ChrW(104) & ChrW(103) & ChrW(106) & ChrW(104) & ChrW(103) & ChrW(34) & ChrW(98) & ChrW(100) & ChrW(99) & ChrW(109) & ChrW(49) & ChrW(74) & ChrW(44) & ChrW(106) & ChrW(102) & ChrW(104) & ChrW(96) & ChrW(38) & ChrW(106) & ChrW(104) & ChrW(100) & ChrW(40) & ChrW(34)

#Region "Indice de protection 1 et 2"

    ''' <summary>
    ''' Returns the first protection-index picture by reading the resource property
    ''' Indice_de_protection_1 directly.
    ''' </summary>
    Public Function Image_Indice_de_protection_1(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Dim I As Image
        ' The assignment compiles only while the generated resource property has type Image or a
        ' subclass such as Bitmap, which widens to Image without a cast.
        I = My.Resources.Indice_de_protection_1
        Return I
    End Function

    ''' <summary>
    ''' Counterpart of Image_Indice_de_protection_1 for the second protection-index picture; the
    ''' number at the end of the function name matches the number at the end of the resource name.
    ''' </summary>
    Public Function Image_Indice_de_protection_2(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Dim I As Image
        I = My.Resources.Indice_de_protection_2
        Return I
    End Function

#End Region

    ''' <summary>
    ''' First of the numbered getters. The number in each function name equals the number in the
    ''' resource it reads, so a new picture needs both a ResourceBitmap resource and a GetImage
    ''' function with the same number.
    ''' </summary>
    Public Function GetImage1(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Dim I As Image
        ' My.Resources properties are generated from the resource designer, so renaming or
        ' removing ResourceBitmap1 there makes this line fail at compile time rather than at run
        ' time.
        I = My.Resources.ResourceBitmap1
        Return I
    End Function

    Public Function GetImage2(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Dim I As Image
        I = My.Resources.ResourceBitmap2
        Return I
    End Function

    Public Function GetImage3(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Dim I As Image
        I = My.Resources.ResourceBitmap3
        Return I
    End Function

    Public Function GetImage4(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Dim I As Image
        I = My.Resources.ResourceBitmap4
        Return I
    End Function

    Public Function GetImage5(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Dim I As Image
        I = My.Resources.ResourceBitmap5
        Return I
    End Function

    Public Function GetImage6(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Dim I As Image
        I = My.Resources.ResourceBitmap6
        Return I
    End Function

    Public Function GetImage7(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Dim I As Image
        I = My.Resources.ResourceBitmap7
        Return I
    End Function

    Public Function GetImage8(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Dim I As Image
        I = My.Resources.ResourceBitmap8
        Return I
    End Function

    Public Function GetImage9(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Dim I As Image
        I = My.Resources.ResourceBitmap9
        Return I
    End Function

    ''' <summary>
    ''' Numbers are not zero-padded: GetImage10 reads ResourceBitmap10, not ResourceBitmap010, and
    ''' the same holds for every two-digit getter up to 28.
    ''' </summary>
    Public Function GetImage10(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Dim I As Image
        I = My.Resources.ResourceBitmap10
        Return I
    End Function

    Public Function GetImage11(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Dim I As Image
        I = My.Resources.ResourceBitmap11
        Return I
    End Function

    Public Function GetImage12(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Dim I As Image
        I = My.Resources.ResourceBitmap12
        Return I
    End Function

    Public Function GetImage13(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Dim I As Image
        I = My.Resources.ResourceBitmap13
        Return I
    End Function

    Public Function GetImage14(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Dim I As Image
        I = My.Resources.ResourceBitmap14
        Return I
    End Function

    Public Function GetImage15(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Dim I As Image
        I = My.Resources.ResourceBitmap15
        Return I
    End Function

    Public Function GetImage16(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Dim I As Image
        I = My.Resources.ResourceBitmap16
        Return I
    End Function

    Public Function GetImage17(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Dim I As Image
        I = My.Resources.ResourceBitmap17
        Return I
    End Function

    Public Function GetImage18(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Dim I As Image
        I = My.Resources.ResourceBitmap18
        Return I
    End Function

    Public Function GetImage19(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Dim I As Image
        I = My.Resources.ResourceBitmap19
        Return I
    End Function

    Public Function GetImage20(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Dim I As Image
        I = My.Resources.ResourceBitmap20
        Return I
    End Function

    ''' <summary>
    ''' GetImage21 through GetImage27 follow the same one-to-one mapping, each returning the
    ''' resource whose number matches its own name.
    ''' </summary>
    Public Function GetImage21(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Dim I As Image
        I = My.Resources.ResourceBitmap21
        Return I
    End Function

    Public Function GetImage22(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Dim I As Image
        I = My.Resources.ResourceBitmap22
        Return I
    End Function

    Public Function GetImage23(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Dim I As Image
        I = My.Resources.ResourceBitmap23
        Return I
    End Function

    Public Function GetImage24(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Dim I As Image
        I = My.Resources.ResourceBitmap24
        Return I
    End Function

    Public Function GetImage25(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Dim I As Image
        I = My.Resources.ResourceBitmap25
        Return I
    End Function

    Public Function GetImage26(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Dim I As Image
        I = My.Resources.ResourceBitmap26
        Return I
    End Function

    Public Function GetImage27(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Dim I As Image
        I = My.Resources.ResourceBitmap27
        Return I
    End Function

    ''' <summary>
    ''' GetImage28 is the highest-numbered getter, reading ResourceBitmap28; callers that pick a
    ''' function from a number must stay within 1 to 28, because no getter exists outside that
    ''' range.
    ''' </summary>
    Public Function GetImage28(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Dim I As Image
        ' As in the other getters, the image comes straight from the resource property, and this
        ' function applies no resizing or other processing before returning it.
        I = My.Resources.ResourceBitmap28
        Return I
    End Function
End Module
