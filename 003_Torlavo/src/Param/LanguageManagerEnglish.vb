Namespace MultiLanguage
''' <summary>
''' The English texts of a window (FrameParam_ZoneEchange asks for them). No English text of any
''' window is held, so a window keeps its own.
''' </summary>
Friend NotInheritable Class LanguageManagerEnglish
    Friend Shared Sub MultiLanguage_Form(ByVal _Frm As Form)
    End Sub
End Class
End Namespace
