' Groups plain string values into three numbered series, Lbl_D, Cmb_D and MD_D, each running from
' 01 to 26, plus a single Txt_D00 value. The class has no methods, constructor or checks. Every
' property is an auto-implemented string that starts as Nothing and keeps whatever a caller
' assigns, including empty or repeated text. Code that fills or reads it must pair suffixes
' itself, since nothing links Lbl_D05 to Cmb_D05 or MD_D05.
Imports System.Data.SQLite
Imports System.Data.OleDb
Imports RalsaLin.DAO
Imports Torlavo.Virtualisation

Namespace Virtualisation

    ''' <summary>
    ''' It has no access modifier inside the namespace, so it is Friend and visible only within its
    ''' own assembly.
    ''' </summary>
    Class C_General_Desciption_OPH
        ''' <summary>
        ''' The Lbl_D series uses the same two-digit suffixes, 01 to 26, as the Cmb_D and MD_D
        ''' series. Adding a number to one series does not add it to the others.
        ''' </summary>
        Public Property Lbl_D01 As String
        Public Property Lbl_D02 As String
        Public Property Lbl_D03 As String
        Public Property Lbl_D04 As String
        Public Property Lbl_D05 As String
        Public Property Lbl_D06 As String
        Public Property Lbl_D07 As String
        Public Property Lbl_D08 As String
        Public Property Lbl_D09 As String
        Public Property Lbl_D10 As String
        Public Property Lbl_D11 As String
        Public Property Lbl_D12 As String
        Public Property Lbl_D13 As String
        Public Property Lbl_D14 As String
        Public Property Lbl_D15 As String
        Public Property Lbl_D16 As String
        Public Property Lbl_D17 As String
        Public Property Lbl_D18 As String
        Public Property Lbl_D19 As String
        Public Property Lbl_D20 As String
        Public Property Lbl_D21 As String
        Public Property Lbl_D22 As String
        Public Property Lbl_D23 As String
        Public Property Lbl_D24 As String
        Public Property Lbl_D25 As String
        Public Property Lbl_D26 As String

        ''' <summary>
        ''' Txt_D00 is the only member with suffix 00 and has no Lbl_D, Cmb_D or MD_D counterpart.
        ''' </summary>
        Public Property Txt_D00 As String

        ''' <summary>
        ''' The blank lines that split this series into blocks of ten only help reading and do not
        ''' change the class.
        ''' </summary>
        Public Property Cmb_D01 As String
        Public Property Cmb_D02 As String
        Public Property Cmb_D03 As String
        Public Property Cmb_D04 As String
        Public Property Cmb_D05 As String
        Public Property Cmb_D06 As String
        Public Property Cmb_D07 As String
        Public Property Cmb_D08 As String
        Public Property Cmb_D09 As String
        Public Property Cmb_D10 As String

        Public Property Cmb_D11 As String
        Public Property Cmb_D12 As String
        Public Property Cmb_D13 As String
        Public Property Cmb_D14 As String
        Public Property Cmb_D15 As String
        Public Property Cmb_D16 As String
        Public Property Cmb_D17 As String
        Public Property Cmb_D18 As String
        Public Property Cmb_D19 As String
        Public Property Cmb_D20 As String

        Public Property Cmb_D21 As String
        Public Property Cmb_D22 As String
        Public Property Cmb_D23 As String
        Public Property Cmb_D24 As String
        Public Property Cmb_D25 As String
        Public Property Cmb_D26 As String

        ''' <summary>
        ''' Like the other two series, MD_D ends at 26, so a loop over suffixes 1 to 26 covers all
        ''' three.
        ''' </summary>
        Public Property MD_D01 As String
        Public Property MD_D02 As String
        Public Property MD_D03 As String
        Public Property MD_D04 As String
        Public Property MD_D05 As String
        Public Property MD_D06 As String
        Public Property MD_D07 As String
        Public Property MD_D08 As String
        Public Property MD_D09 As String
        Public Property MD_D10 As String

        Public Property MD_D11 As String
        Public Property MD_D12 As String
        Public Property MD_D13 As String
        Public Property MD_D14 As String
        Public Property MD_D15 As String
        Public Property MD_D16 As String
        Public Property MD_D17 As String
        Public Property MD_D18 As String
        Public Property MD_D19 As String
        Public Property MD_D20 As String

        Public Property MD_D21 As String
        Public Property MD_D22 As String
        Public Property MD_D23 As String
        Public Property MD_D24 As String
        Public Property MD_D25 As String
        Public Property MD_D26 As String

    End Class

End Namespace
