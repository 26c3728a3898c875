' Holds the data behind one DPE test case entry together with the WinForms button that shows it,
' and Liste_DPE_CasTest keeps a shared List of these objects. Every value is a plain String
' property over a private field with no checks, so any field not set stays Nothing.
Imports VIBlend.WinForms.Controls


Namespace Virtualisation
Friend Class C_DPE_CasTest

    ''' <summary>
    ''' A public field rather than a property, typed as the VIBlend vButton brought in by the
    ''' Imports above; it stays Nothing until a caller assigns a control.
    ''' </summary>
    Public boutonVbnet As vButton


    Private _type_cas_test As String
    Public Property type_cas_test() As String
        Get
            Return _type_cas_test
        End Get
        Set(value As String)
            _type_cas_test = value
        End Set
    End Property

    ''' <summary>
    ''' Stored as String rather than Boolean, like isAudit below, so what counts as true depends on
    ''' the text that callers write and compare.
    ''' </summary>
    Private _isCasTest As String
    Public Property isCasTest() As String
        Get
            Return _isCasTest
        End Get
        Set(value As String)
            _isCasTest = value
        End Set
    End Property

    Private _isAudit As String
    Public Property isAudit() As String
        Get
            Return _isAudit
        End Get
        Set(value As String)
            _isAudit = value
        End Set
    End Property

    Private _indice_cas_test As String
    Public Property indice_cas_test() As String
        Get
            Return _indice_cas_test
        End Get
        Set(value As String)
            _indice_cas_test = value
        End Set
    End Property


    Private _nom_cas_test As String
    Public Property nom_cas_test() As String
        Get
            Return _nom_cas_test
        End Get
        Set(value As String)
            _nom_cas_test = value
        End Set
    End Property

    Private _Description As String
    Public Property Description() As String
        Get
            Return _Description
        End Get
        Set(value As String)
            _Description = value
        End Set
    End Property


    Private _conso As String
    Public Property conso() As String
        Get
            Return _conso
        End Get
        Set(value As String)
            _conso = value
        End Set
    End Property

    Private _nom_bouton As String
    Public Property nom_bouton() As String
        Get
            Return _nom_bouton
        End Get
        Set(value As String)
            _nom_bouton = value
        End Set
    End Property


End Class
End Namespace
