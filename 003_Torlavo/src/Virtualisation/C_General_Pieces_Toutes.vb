' Describes one piece with string fields for building, local, justification, exterior and
' hors-CREP markers, lot, component key and sort key. Pieces() builds a "Batiment - Local" label
' and, as a side effect, normalizes those two properties in place. Trier_id_classement_champs
' sorts a list by the same rule used for photos.
Namespace Virtualisation
Friend Class C_General_Pieces_Toutes
    Private _id_classement_champs As String
    Private _ClefComposant As String
    Private _Batiment As String
    Private _Local As String
    Private _Justification As String
    Private _PieceExterieure As String
    Private _PieceHorsCREP As String
    Private _Lot As String

    Property id_classement_champs As String
        Get
            Return _id_classement_champs
        End Get
        Set(ByVal value As String)
            _id_classement_champs = value
        End Set
    End Property

    Public Sub New()
        '#################################### Initialisation des listes 


    End Sub
    Public Sub New(ByVal _p As String)
    End Sub

    Public Sub New(ByVal __C_General_Pieces_Visites As C_General_Pieces_Toutes)
        '#################################### Initialisation des listes 


    End Sub

    Property Lot As String
        Get
            Return _Lot
        End Get
        Set(ByVal value As String)
            _Lot = value
        End Set
    End Property

    Property PieceHorsCREP As String
        Get
            Return _PieceHorsCREP
        End Get
        Set(ByVal value As String)
            _PieceHorsCREP = value
        End Set
    End Property

    Property PieceExterieure As String
        Get
            Return _PieceExterieure
        End Get
        Set(ByVal value As String)
            _PieceExterieure = value
        End Set
    End Property

    Property ClefComposant As String
        Get
            Return _ClefComposant
        End Get
        Set(ByVal value As String)
            _ClefComposant = value
        End Set
    End Property

    ''' <summary>
    ''' Each part is trimmed and uppercased, or replaced by a placeholder when Nothing or empty.
    ''' VB's = treats Nothing as equal to "", so Or can evaluate both tests safely. The new values
    ''' are written back through the Batiment and Local setters, so calling Pieces changes what
    ''' those properties return later. Example: Batiment " b2 " with Local Nothing gives "B2 - XXX",
    ''' and afterwards Batiment is "B2" and Local is "XXX".
    ''' </summary>
    Public Function Pieces() As String
        Dim retour As String

        If Batiment Is Nothing Or Batiment = "" Then
            Batiment = "X-XX"
        Else
            Batiment = Batiment.Trim
            Batiment = Batiment.ToUpper
        End If
        If Local Is Nothing Or Local = "" Then
            Local = "XXX"
        Else
            Local = Local.Trim
            Local = Local.ToUpper
        End If


        ' The separator carries a space on each side, so when both parts are missing the label is
        ' "X-XX - XXX".
        retour = Batiment & " - " & Local

        Return retour
    End Function


    Property Batiment As String
        Get
            Return _Batiment
        End Get
        Set(ByVal value As String)
            _Batiment = value
        End Set
    End Property

    Property Local As String
        Get
            Return _Local
        End Get
        Set(ByVal value As String)
            _Local = value
        End Set
    End Property

    Property Justification As String
        Get
            Return _Justification
        End Get
        Set(ByVal value As String)
            _Justification = value
        End Set
    End Property


    ''' <summary>
    ''' Same rule as the photo sort. Only when I_Classement_alphabet() is True and the list is not
    ''' Nothing does the caller get a copy stably ordered on id_classement_champs, with Nothing keys
    ''' first. Otherwise the caller's list and its entry order are left unchanged.
    ''' </summary>
    Public Shared Sub Trier_id_classement_champs(ByRef _liste As List(Of C_General_Pieces_Toutes))

        If I_Classement_alphabet() = True Then

            '###########################################################################################################################################
            '################## TRI PAR ALPHABETIQUE ###################################################################################################
            '###########################################################################################################################################
            If _liste IsNot Nothing Then

                _liste = _liste.OrderBy(Function(x) x.id_classement_champs).ToList

            End If

        Else
            '###########################################################################################################################################
            '################## TRI PAR ORDRE D'ENSAISSEMENT ###########################################################################################
            '###########################################################################################################################################

        End If

    End Sub

End Class
End Namespace
