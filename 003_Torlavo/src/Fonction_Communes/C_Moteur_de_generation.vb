' Three generation engines, implicitly 0 to 2; unset means TORLAVO_docx.
Imports System.Windows.Forms
Imports Torlavo.Fonction_Communes
Imports System

Namespace Fonction_Communes
    Enum C_Moteur_de_generation
        TORLAVO_docx
        OpenOffice
        Word
    End Enum


End Namespace
