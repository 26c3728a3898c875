' Defines plain data records for devices, back-office entries and product lines, and pairs each
' record type with a holder class that keeps one shared list of it. Data goes in when a list is
' assigned to a holder's shared property, and comes back out when that property is read. Each
' holder stores a single list for the whole application, so every reader sees the same list
' object. A product list can be reordered with the shared sort method, which replaces the caller's
' variable with a new sorted list.
Namespace Virtualisation


    Friend Class C_Donnees_Appareils_CREP

        'variables privees Fabricant, référence Appareil, modèle, immatriculation appareil

        Public Sub New()
        End Sub


        Public Property id As String
        Public Property num As String
        Public Property nom As String
        Public Property modele As String
        Public Property type_source As String
        Public Property num_serie As String
        Public Property date_source As String
        ''' <summary>
        ''' Dates, activity and precision are kept as raw strings, so nothing here parses or checks
        ''' their format.
        ''' </summary>
        Public Property activite_source As String
        Public Property precision_appareil As String
        Public Property ASN_num As String
        Public Property ASN_date As String
        Public Property ASN_fin_date As String
        Public Property ASN_titulaire As String
        Public Property fabricant As String
        Public Property Etalon As String
        Public Property Attestation As String

    End Class

    Friend Class Liste_Donnees_Appareils_CREP
        ''' <summary>
        ''' Starts as Nothing and stays Nothing until a list is assigned through the property.
        ''' </summary>
        Private Shared _Donnees_Appareils_CREP As List(Of C_Donnees_Appareils_CREP)

        Public Shared Sub Creer_Donnees_Appareils_CREP()

        End Sub

        ''' <summary>
        ''' The getter does no initialisation: it returns the last assigned list, or Nothing if none
        ''' has been assigned yet.
        ''' </summary>
        Public Shared Property Donnees_Appareils_CREP As List(Of C_Donnees_Appareils_CREP)
            Get
                Return _Donnees_Appareils_CREP
            End Get
            Set(ByVal value As List(Of C_Donnees_Appareils_CREP))
                _Donnees_Appareils_CREP = value
            End Set
        End Property

    End Class


    Friend Class C_Donnees_backoffice
        Public Sub New()
        End Sub

        Public Sub New(ByVal __id As String, ByVal __backoffice As String)
            id = __id
            backoffice = __backoffice

        End Sub

        Public Property id As String
        Public Property backoffice As String
    End Class

    Friend Class Liste_Donnees_backoffice
        ''' <summary>
        ''' Both public properties below read and write this one field.
        ''' </summary>
        Private Shared _Donnees_backoffice As List(Of C_Donnees_backoffice)

        Public Shared Sub Creer_Donnees_backoffice()

        End Sub

        Public Shared Property Donnees_backoffice As List(Of C_Donnees_backoffice)
            Get
                Return _Donnees_backoffice
            End Get
            Set(ByVal value As List(Of C_Donnees_backoffice))
                _Donnees_backoffice = value
            End Set
        End Property

        ''' <summary>
        ''' Shares its storage with Donnees_backoffice, so assigning through either property
        ''' replaces the list that the other returns.
        ''' </summary>
        Public Shared Property Donnees_backoffice_SansCreation As List(Of C_Donnees_backoffice)
            Get
                Return _Donnees_backoffice
            End Get
            Set(ByVal value As List(Of C_Donnees_backoffice))
                _Donnees_backoffice = value
            End Set
        End Property

    End Class

    Friend Class C_Donnees_Dossiers_produits
        Public Sub New()
        End Sub

        ''' <summary>
        ''' All five values are stored as given; prices and rates are not checked for sign or range.
        ''' </summary>
        Public Sub New(ByVal __No As Integer, ByVal __Numero_produit As String, ByVal __produit As String, ByVal __PrixUnitaire As Double, ByVal __TauxTVA As Double)
            No = __No
            Numero_produit = __Numero_produit
            Produit = __produit
            PrixUnitaire = __PrixUnitaire
            TauxTVA = __TauxTVA
        End Sub

        Public Property No As Integer
        Public Property Numero_produit As String
        Public Property Produit As String
        Public Property PrixUnitaire As Double
        Public Property TauxTVA As Double

        ''' <summary>
        ''' Sorts by Numero_produit and then by Produit, and assigns a new list to the caller's
        ''' variable through ByRef. The original list object keeps its order, so other references to
        ''' it still see the unsorted items. For example, the pairs (B,x), (A,z), (A,y) come out as
        ''' (A,y), (A,z), (B,x). LINQ ordering is stable, so items whose keys are equal keep their
        ''' relative order. A Nothing list throws when the query runs.
        ''' </summary>
        Public Shared Sub Trier_Numero_produit_Produit(ByRef _liste As List(Of C_Donnees_Dossiers_produits))
            Dim _Liste_Triee As List(Of C_Donnees_Dossiers_produits) = _liste
            _Liste_Triee = (From _c In _Liste_Triee Order By _c.Numero_produit, _c.Produit Select _c).ToList
            _liste = _Liste_Triee
        End Sub
    End Class


    Friend Class Liste_Donnees_Dossiers_produits
        Private Shared _Donnees_Dossiers_produits As List(Of C_Donnees_Dossiers_produits)

        Public Shared Sub Creer_Donnees_Dossiers_produits()

        End Sub

        Public Shared Property Donnees_Dossiers_produits As List(Of C_Donnees_Dossiers_produits)
            Get
                Return _Donnees_Dossiers_produits
            End Get
            Set(ByVal value As List(Of C_Donnees_Dossiers_produits))
                _Donnees_Dossiers_produits = value
            End Set
        End Property

        ''' <summary>
        ''' Reads and writes the same field as Donnees_Dossiers_produits, so both properties always
        ''' return the same list.
        ''' </summary>
        Public Shared Property Donnees_Dossiers_produits_Sans_Creation As List(Of C_Donnees_Dossiers_produits)
            Get
                Return _Donnees_Dossiers_produits
            End Get
            Set(ByVal value As List(Of C_Donnees_Dossiers_produits))
                _Donnees_Dossiers_produits = value
            End Set
        End Property

    End Class


End Namespace
