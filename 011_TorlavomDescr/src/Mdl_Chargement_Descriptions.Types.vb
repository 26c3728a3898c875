' Types that the description module names: a substrate or coating of the lead survey (CREP), and a
' component of the method-4 list. Only their names are used.
Friend Class C_SrtSubstrat_Revetement
End Class

Friend Class C_Cmb_Composant_Methode_4
End Class
