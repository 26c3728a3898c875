' Holds the electrical standards catalogue as shared state: a checkpoint count, the selected
' standard and arrays of checkpoints and decrees. Each array has a creating accessor and a
' SansCreation accessor, and both return Nothing. The Type_Norme_Definir methods, Creer methods
' and lookup functions leave all shared fields untouched. Lookups by article or category return
' Nothing for any input.
Namespace Virtualisation
Friend Class Liste_Electricite_Donnees_normes

    ''' <summary>
    ''' Public, Shared and writable, so any caller can change this count for the whole process;
    ''' nothing in this class reads it.
    ''' </summary>
    Public Shared Nb_Pt_Controles As Integer = 9010

    ''' <summary>
    ''' Starts at Norme_2015 (0) and stays there, since no Type_Norme_Definir method assigns it.
    ''' </summary>
    Private Shared _Type_Norme As TypeNorme = TypeNorme.Norme_2015
    Friend Enum TypeNorme
        Norme_2015 = 0
        Norme_2015_Imm = 1
        Norme_2011 = 2
    End Enum


    Public Shared Function filter_libelle_anomalies(ByVal _libelle_anomalies As String) As String
        ' Returns Nothing for any label, so callers chaining string methods on the result throw a
        ' NullReferenceException.
        Return Nothing
    End Function
    Public Shared Function Correction_index_arrete(ByVal _index_ref_arrete As String) As String

        Return Nothing
    End Function

    Public Shared Sub Type_Norme_Definir_2015()


    End Sub
    Public Shared Sub Type_Norme_Definir_2015_Immeuble()

    End Sub

    Public Shared Sub Type_Norme_Definir_2011()

    End Sub
    Public Shared Function Donnees_norme_elec_libelle_anomalie(ByVal numero_article As String) As String

        ' Returns Nothing for any article number, whether or not it is known.
        Return Nothing

    End Function

    Public Shared Function Donnees_norme_elec_libelle_categorie(ByVal _typeCategorie As String) As String

        Return Nothing
    End Function
    Private Shared _Electricite_Donnees_normes() As C_Norme_PT

    Public Shared Sub Creer_Liste_Electricite_Donnees_normes()

    End Sub
    Private Shared _Electricite_Donnees_arretes() As C_Norme_PT

    Public Shared Sub Creer_Liste_Electricite_Donnees_arretes()

    End Sub
    ''' <summary>
    ''' Returns Nothing and never fills _Electricite_Donnees_normes, so the creating accessor and
    ''' its SansCreation twin give the same result.
    ''' </summary>
    Public Shared Property Electricite_Donnees_normes() As C_Norme_PT()
        Get
            Return Nothing
        End Get
        Set(ByVal value As C_Norme_PT())
        End Set
    End Property
    Public Shared Property Electricite_Donnees_normes_SansCreation() As C_Norme_PT()
        Get
            Return Nothing
        End Get
        Set(ByVal value As C_Norme_PT())
        End Set
    End Property
    Public Shared Property Electricite_Donnees_arretes() As C_Norme_PT()
        Get
            Return Nothing
        End Get
        Set(ByVal value As C_Norme_PT())
        End Set
    End Property
    Public Shared Property Electricite_Donnees_arretes_SansCreation() As C_Norme_PT()
        Get
            Return Nothing
        End Get
        Set(ByVal value As C_Norme_PT())
        End Set
    End Property


End Class
End Namespace
