Imports System.Drawing

Public Class ResourcePartsTests

    ' Parts 004, 006, 008, 021 and 029: the modules hand out their embedded images, not Nothing.
    <Fact>
    Public Sub Image_modules_return_their_embedded_images()
        Dim images As Image() = {
            Torlavo.mCtrlElec.Img.Mdl_Images.GetImage1("", ""),
            Torlavo.mCtrlElec.Img.Mdl_Images.Image_Indice_de_protection_2("", ""),
            Torlavo.mRad.Img.Mdl_Images.Image_dept2A_3("", ""),
            Torlavo.mInc.Img.Mdl_Images.Image_Incendie_consignes_A1("", ""),
            Global.My.Resources.Perval_A}
        For Each img In images
            Assert.NotNull(img)
            Assert.Equal(New Size(16, 16), img.Size)
        Next
        ' the dictionary images are given only against the access codes
        Assert.Null(Torlavo.Dictionnaire_US.Img.Mdl_Images_Dico.Image_DICO(384, "", ""))
    End Sub

End Class
