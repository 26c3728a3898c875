' Declares two integer-backed enums for sketch drawing: seven shape kinds with codes 0 to 6, and
' two line styles.
Imports Torlavo.mDescr
Namespace Global.Torlavo.Logiciel_Dessin
Public Enum C_Sketch_Structure_Shape_Simple As Integer
    FLigne = 0
    FCercle = 1
    Arc = 2
    FTxt = 3
    FImage = 4
    FPolygone = 5
    FFLibre = 6
End Enum

''' <summary>
''' Line style is either continuous (0) or dash-dot (1).
''' </summary>
Public Enum C_Sketch_Structure_Shape_Simple_Type_Line As Integer
    FContinue = 0
    FDashDot = 1
End Enum

End Namespace
