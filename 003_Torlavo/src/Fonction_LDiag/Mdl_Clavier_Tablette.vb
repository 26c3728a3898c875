Namespace Fonction_LDiag
''' <summary>
''' The tablet link and theme of the US keyboard (Frm_Clavier_US). The tablet it links to
''' (C_OCR) is named by the settings TORLAVO_TABLETTE_IP and TORLAVO_TABLETTE_PORT, else this machine on the port
''' that the keyboard falls back to.
''' </summary>
Friend Module Mdl_Clavier_Tablette
    Friend ReadOnly Property IP_tablette_court_distance As String
        Get
            Return If(Environment.GetEnvironmentVariable("TORLAVO_TABLETTE_IP"), "127.0.0.1")
        End Get
    End Property

    Friend ReadOnly Property Port_tablette_court_distance As Integer
        Get
            Return CInt(If(Environment.GetEnvironmentVariable("TORLAVO_TABLETTE_PORT"), "4321"))
        End Get
    End Property

    ''' <summary>Gives the VIBlend controls of the window (and of its containers) the program's theme.</summary>
    Friend Sub SetVIBlendTheme(ByVal _Ctrl As Control)
        For Each enfant As Control In _Ctrl.Controls
            If TypeOf enfant Is VIBlend.WinForms.Controls.vProgressBar Then
                CType(enfant, VIBlend.WinForms.Controls.vProgressBar).LookAndFeel.VIBlendTheme = VIBlend.Theme.VIBlendTheme.VisualStudio2010Blue
            End If
            SetVIBlendTheme(enfant)
        Next
    End Sub
End Module
End Namespace
