' Loads the RT, VRT and VV criteria tables and the Proprete table from XML files, each into its
' own shared list. Every Creer_* sub runs the same steps: it builds Liste_Hotels if that is
' Nothing, swaps in a fresh empty list, reads its file through the XML helper, then maps each row
' column by column onto a new item. For the three criteria tables, the P_1 to P_5 columns are
' checked against four allowed ratings, and a bad value is reported without stopping the load. The
' three criteria loaders differ only in the file they read and the list they fill.
Imports Torlavo.Common
Imports Torlavo.Synchro


Namespace Virtualisation

    ''' <summary>
    ''' One row of the RT criteria file held as settable properties. Strings default to Nothing and
    ''' the two Long fields to 0, so any column the loader does not set keeps that default.
    ''' </summary>
    Friend Class C_Hotels_RT_Criteres
        Implements ICloneable

        ''' <summary>
        ''' Filled from the Ref column and converted to Long when it is assigned.
        ''' </summary>
        Public Property ref As Long = 0
        Public Property Chapitre As String = Nothing
        Public Property N_crietere_doublon As String = Nothing
        ''' <summary>
        ''' Filled from the Numero column, not from the lowercase numero column, which feeds the
        ''' separate Long property numero below.
        ''' </summary>
        Public Property N_crietere As String = Nothing
        Public Property Criteres As String = Nothing
        Public Property Status As String = Nothing
        Public Property Points As String = Nothing
        ''' <summary>
        ''' Hotel_1 to Hotel_5 hold the P_1 to P_5 columns. After a load, each is either Nothing or
        ''' one of NC, A améliorer, Conforme (A) or Exemplaire, because empty and rejected values
        ''' are never stored.
        ''' </summary>
        Public Property Hotel_1 As String = Nothing
        Public Property Hotel_2 As String = Nothing
        Public Property Hotel_3 As String = Nothing
        Public Property Hotel_4 As String = Nothing
        Public Property Hotel_5 As String = Nothing
        Public Property Precisions As String = Nothing
        ''' <summary>
        ''' Filled from the lowercase numero column and converted to Long like ref.
        ''' </summary>
        Public Property numero As Long = 0
        Public Property Details As String = Nothing
        Public Property Decalage As String = Nothing
        Public Property visite_mystere As String = Nothing
        Public Property chambre As String = Nothing


        Public Sub New()

        End Sub

        ''' <summary>
        ''' Sets all eighteen properties by position, in the order they are declared, and
        ''' __Précisions goes into Precisions. The loader below uses the empty constructor and
        ''' assigns properties one at a time instead.
        ''' </summary>
        Public Sub New(__ref As Long, __Chapitre As String, __N_crietere_doublon As String, __N_crietere As String, __Criteres As String, __Status As String, __Points As String, __Hotel_1 As String, __Hotel_2 As String, __Hotel_3 As String, __Hotel_4 As String, __Hotel_5 As String, __Précisions As String, __numero As Long, __Details As String, __Decalage As String, __visite_mystere As String, __chambre As String)

            ref = __ref
            Chapitre = __Chapitre
            N_crietere_doublon = __N_crietere_doublon
            N_crietere = __N_crietere
            Criteres = __Criteres
            Status = __Status
            Points = __Points
            Hotel_1 = __Hotel_1
            Hotel_2 = __Hotel_2
            Hotel_3 = __Hotel_3
            Hotel_4 = __Hotel_4
            Hotel_5 = __Hotel_5
            Precisions = __Précisions
            numero = __numero
            Details = __Details
            Decalage = __Decalage
            visite_mystere = __visite_mystere
            chambre = __chambre

        End Sub

        ''' <summary>
        ''' MemberwiseClone makes a shallow copy. Every property is a String or a Long, and strings
        ''' are immutable, so assigning a property on the copy leaves the original unchanged.
        ''' </summary>
        Public Function Clone() As Object Implements ICloneable.Clone
            Clone = Me.MemberwiseClone
        End Function

    End Class
    ''' <summary>
    ''' Holds the shared RT criteria list and the sub that rebuilds it from FichierTravailCourantRT.
    ''' </summary>
    Friend Class Liste_Hotels_RT_Criteres


        ''' <summary>
        ''' Nothing until Creer_Liste_Hotels_RT_Criteres first runs. Each later call replaces the
        ''' whole list instead of appending to it.
        ''' </summary>
        Public Shared Property Hotels_RT_Criteres As List(Of C_Hotels_RT_Criteres)

        Public Shared Sub Creer_Liste_Hotels_RT_Criteres()

            ' Calls construire only when Liste_Hotels is Nothing, so an existing Liste_Hotels is
            ' not rebuilt by every loader.
            If Not (Liste_Hotels IsNot Nothing) Then
                Liste_Hotels.construire()
            End If

            ' Writes the auto-property's backing field directly. The list is swapped before the
            ' file is read, so a failed read leaves the shared list empty rather than holding the
            ' previous load. Code that kept a reference to the old list still sees the old items.
            _Hotels_RT_Criteres = New List(Of C_Hotels_RT_Criteres)


            Dim __XML_RT_Critères As XML

            __XML_RT_Critères = New XML

            With __XML_RT_Critères

                ' A LireXML result below 1 ends the sub here, with the shared list empty and the
                ' XML object not set to Nothing.
                If .LireXML(FichierTravailCourantRT) < 1 Then
                    Exit Sub
                End If

                ' Each pass appends exactly one item before touching index i, and the list started
                ' empty, so _Hotels_RT_Criteres(i) is the item for row i. For example, a file with
                ' 3 rows adds and fills indexes 0, 1 and 2 in turn, and a file with 0 rows leaves
                ' the list empty.
                For i As Integer = 0 To .Lignes.Count - 1

                    _Hotels_RT_Criteres.Add(New C_Hotels_RT_Criteres)

                    ' No Try surrounds this conversion, so a Ref that cannot become a Long throws
                    ' out of the sub. The list then keeps the rows already added, including this
                    ' half-filled one.
                    _Hotels_RT_Criteres(i).ref = .Fields(i, "Ref")
                    _Hotels_RT_Criteres(i).Chapitre = .Fields(i, "Chapitre")
                    _Hotels_RT_Criteres(i).N_crietere_doublon = .Fields(i, "N_critere_doublon")
                    _Hotels_RT_Criteres(i).N_crietere = .Fields(i, "Numero")
                    ' The source column is spelled Desgination_Critère, and that exact key is what
                    ' Fields is given.
                    _Hotels_RT_Criteres(i).Criteres = .Fields(i, "Desgination_Critère")
                    _Hotels_RT_Criteres(i).Status = .Fields(i, "Status")
                    _Hotels_RT_Criteres(i).Points = .Fields(i, "Points")

                    ' Each P_ column has its own Try, so a bad value in one column does not skip
                    ' the others or the rest of the row. Only the four listed ratings are stored.
                    ' An empty value leaves Hotel_1 as Nothing and shows no message. Any other
                    ' value throws into the local Catch.
                    Try
                        Select Case .Fields(i, "P_1")
                            Case "NC", "A améliorer", "Conforme (A)", "Exemplaire"
                                _Hotels_RT_Criteres(i).Hotel_1 = .Fields(i, "P_1")
                            Case ""
                            Case Else
                                Throw New Exception
                        End Select
                    Catch ex As Exception
                        ' The message ends with the raw column value. For example, a P_1 of Bon
                        ' shows Erreur n401 Bon and leaves Hotel_1 as Nothing. Stop breaks only
                        ' when a debugger is attached; otherwise the row carries on.
                        AfficherInformationDansStatusBarDiagSynchro("Erreur n401 " & .Fields(i, "P_1"), True)
                        If System.Diagnostics.Debugger.IsAttached Then Stop
                    End Try

                    ' P_2 follows the same rule as P_1 and is reported with its own message code.
                    Try
                        Select Case .Fields(i, "P_2")
                            Case "NC", "A améliorer", "Conforme (A)", "Exemplaire"
                                _Hotels_RT_Criteres(i).Hotel_2 = .Fields(i, "P_2")
                            Case ""
                            Case Else
                                Throw New Exception
                        End Select
                    Catch ex As Exception
                        AfficherInformationDansStatusBarDiagSynchro("Erreur n402 " & .Fields(i, "P_2"), True)
                        If System.Diagnostics.Debugger.IsAttached Then Stop
                    End Try

                    ' P_3, P_4 and P_5 repeat the same check, each with its own message code and
                    ' its own Try.
                    Try
                        Select Case .Fields(i, "P_3")
                            Case "NC", "A améliorer", "Conforme (A)", "Exemplaire"
                                _Hotels_RT_Criteres(i).Hotel_3 = .Fields(i, "P_3")
                            Case ""
                            Case Else
                                Throw New Exception
                        End Select
                    Catch ex As Exception
                        AfficherInformationDansStatusBarDiagSynchro("Erreur n348 " & .Fields(i, "P_3"), True)
                        If System.Diagnostics.Debugger.IsAttached Then Stop
                    End Try

                    Try
                        Select Case .Fields(i, "P_4")
                            Case "NC", "A améliorer", "Conforme (A)", "Exemplaire"
                                _Hotels_RT_Criteres(i).Hotel_4 = .Fields(i, "P_4")
                            Case ""
                            Case Else
                                Throw New Exception
                        End Select
                    Catch ex As Exception
                        AfficherInformationDansStatusBarDiagSynchro("Erreur n404 " & .Fields(i, "P_4"), True)
                        If System.Diagnostics.Debugger.IsAttached Then Stop
                    End Try

                    Try
                        Select Case .Fields(i, "P_5")
                            Case "NC", "A améliorer", "Conforme (A)", "Exemplaire"
                                _Hotels_RT_Criteres(i).Hotel_5 = .Fields(i, "P_5")
                            Case ""
                            Case Else
                                Throw New Exception
                        End Select
                    Catch ex As Exception
                        AfficherInformationDansStatusBarDiagSynchro("Erreur n405 " & .Fields(i, "P_5"), True)
                        If System.Diagnostics.Debugger.IsAttached Then Stop
                    End Try

                    ' The remaining columns are copied without validation. numero is converted to
                    ' Long here, outside any Try, so a non-numeric value ends the load just as a
                    ' bad Ref does.
                    _Hotels_RT_Criteres(i).Precisions = .Fields(i, "Précisions")
                    _Hotels_RT_Criteres(i).numero = .Fields(i, "numero")
                    _Hotels_RT_Criteres(i).Details = .Fields(i, "Details")
                    _Hotels_RT_Criteres(i).Decalage = .Fields(i, "Decalage")
                    _Hotels_RT_Criteres(i).visite_mystere = .Fields(i, "visite_mystere")
                    _Hotels_RT_Criteres(i).chambre = .Fields(i, "chambre")

                Next

            End With

            ' Drops the reader once every row has been mapped. This line runs only after a
            ' successful read.
            __XML_RT_Critères = Nothing

        End Sub

    End Class
    ''' <summary>
    ''' Same eighteen properties and defaults as the RT item, as a separate type so that the VRT
    ''' list holds only VRT items.
    ''' </summary>
    Friend Class C_Hotels_VRT_Criteres
        Implements ICloneable

        Public Property ref As Long = 0
        Public Property Chapitre As String = Nothing
        Public Property N_crietere_doublon As String = Nothing
        ''' <summary>
        ''' As in the RT item, this is filled from the Numero column, while numero comes from the
        ''' lowercase numero column.
        ''' </summary>
        Public Property N_crietere As String = Nothing
        Public Property Criteres As String = Nothing
        Public Property Status As String = Nothing
        Public Property Points As String = Nothing
        Public Property Hotel_1 As String = Nothing
        Public Property Hotel_2 As String = Nothing
        Public Property Hotel_3 As String = Nothing
        Public Property Hotel_4 As String = Nothing
        Public Property Hotel_5 As String = Nothing
        Public Property Precisions As String = Nothing
        Public Property numero As Long = 0
        Public Property Details As String = Nothing
        Public Property Decalage As String = Nothing
        Public Property visite_mystere As String = Nothing
        Public Property chambre As String = Nothing


        Public Sub New()

        End Sub

        ''' <summary>
        ''' Positional like the RT constructor: eighteen arguments in declaration order, with
        ''' __Précisions going into Precisions.
        ''' </summary>
        Public Sub New(__ref As Long, __Chapitre As String, __N_crietere_doublon As String, __N_crietere As String, __Criteres As String, __Status As String, __Points As String, __Hotel_1 As String, __Hotel_2 As String, __Hotel_3 As String, __Hotel_4 As String, __Hotel_5 As String, __Précisions As String, __numero As Long, __Details As String, __Decalage As String, __visite_mystere As String, __chambre As String)

            ref = __ref
            Chapitre = __Chapitre
            N_crietere_doublon = __N_crietere_doublon
            N_crietere = __N_crietere
            Criteres = __Criteres
            Status = __Status
            Points = __Points
            Hotel_1 = __Hotel_1
            Hotel_2 = __Hotel_2
            Hotel_3 = __Hotel_3
            Hotel_4 = __Hotel_4
            Hotel_5 = __Hotel_5
            Precisions = __Précisions
            numero = __numero
            Details = __Details
            Decalage = __Decalage
            visite_mystere = __visite_mystere
            chambre = __chambre

        End Sub

        ''' <summary>
        ''' Shallow copy. Since every property is a String or a Long, the copy and the original can
        ''' be reassigned independently.
        ''' </summary>
        Public Function Clone() As Object Implements ICloneable.Clone
            Clone = Me.MemberwiseClone
        End Function

    End Class
    ''' <summary>
    ''' Holds the shared VRT list. Its loader follows the RT one step for step but reads
    ''' FichierTravailCourantVRT and fills _Hotels_VRT_Criteres.
    ''' </summary>
    Friend Class Liste_Hotels_VRT_Criteres

        Public Shared Property Hotels_VRT_Criteres As List(Of C_Hotels_VRT_Criteres)

        Public Shared Sub Creer_Liste_Hotels_VRT_Criteres()

            ' Builds Liste_Hotels only when it is Nothing, as the other loaders do.
            If Not (Liste_Hotels IsNot Nothing) Then
                Liste_Hotels.construire()
            End If

            ' Swapped in before the read, so a failed read leaves an empty VRT list rather than
            ' the previous one.
            _Hotels_VRT_Criteres = New List(Of C_Hotels_VRT_Criteres)


            Dim __XML_VRT_Critères As XML

            __XML_VRT_Critères = New XML

            With __XML_VRT_Critères

                ' A LireXML result below 1 ends the sub with the list empty.
                If .LireXML(FichierTravailCourantVRT) < 1 Then
                    Exit Sub
                End If

                ' One item is appended per row before index i is used, so index i always matches
                ' row i.
                For i As Integer = 0 To .Lignes.Count - 1

                    _Hotels_VRT_Criteres.Add(New C_Hotels_VRT_Criteres)

                    _Hotels_VRT_Criteres(i).ref = .Fields(i, "Ref")
                    _Hotels_VRT_Criteres(i).Chapitre = .Fields(i, "Chapitre")
                    _Hotels_VRT_Criteres(i).N_crietere_doublon = .Fields(i, "N_critere_doublon")
                    _Hotels_VRT_Criteres(i).N_crietere = .Fields(i, "Numero")
                    _Hotels_VRT_Criteres(i).Criteres = .Fields(i, "Desgination_Critère")
                    _Hotels_VRT_Criteres(i).Status = .Fields(i, "Status")
                    _Hotels_VRT_Criteres(i).Points = .Fields(i, "Points")

                    ' The rating check is the same as in the RT loader. Empty values are skipped
                    ' silently, and unknown values are reported while the row carries on.
                    Try
                        Select Case .Fields(i, "P_1")
                            Case "NC", "A améliorer", "Conforme (A)", "Exemplaire"
                                _Hotels_VRT_Criteres(i).Hotel_1 = .Fields(i, "P_1")
                            Case ""
                            Case Else
                                Throw New Exception
                        End Select
                    Catch ex As Exception
                        ' The message codes are the same as those the RT loader uses for each P_
                        ' column, so the message alone does not show which table was being read.
                        AfficherInformationDansStatusBarDiagSynchro("Erreur n401 " & .Fields(i, "P_1"), True)
                        If System.Diagnostics.Debugger.IsAttached Then Stop
                    End Try

                    Try
                        Select Case .Fields(i, "P_2")
                            Case "NC", "A améliorer", "Conforme (A)", "Exemplaire"
                                _Hotels_VRT_Criteres(i).Hotel_2 = .Fields(i, "P_2")
                            Case ""
                            Case Else
                                Throw New Exception
                        End Select
                    Catch ex As Exception
                        AfficherInformationDansStatusBarDiagSynchro("Erreur n402 " & .Fields(i, "P_2"), True)
                        If System.Diagnostics.Debugger.IsAttached Then Stop
                    End Try

                    Try
                        Select Case .Fields(i, "P_3")
                            Case "NC", "A améliorer", "Conforme (A)", "Exemplaire"
                                _Hotels_VRT_Criteres(i).Hotel_3 = .Fields(i, "P_3")
                            Case ""
                            Case Else
                                Throw New Exception
                        End Select
                    Catch ex As Exception
                        AfficherInformationDansStatusBarDiagSynchro("Erreur n348 " & .Fields(i, "P_3"), True)
                        If System.Diagnostics.Debugger.IsAttached Then Stop
                    End Try

                    Try
                        Select Case .Fields(i, "P_4")
                            Case "NC", "A améliorer", "Conforme (A)", "Exemplaire"
                                _Hotels_VRT_Criteres(i).Hotel_4 = .Fields(i, "P_4")
                            Case ""
                            Case Else
                                Throw New Exception
                        End Select
                    Catch ex As Exception
                        AfficherInformationDansStatusBarDiagSynchro("Erreur n404 " & .Fields(i, "P_4"), True)
                        If System.Diagnostics.Debugger.IsAttached Then Stop
                    End Try

                    Try
                        Select Case .Fields(i, "P_5")
                            Case "NC", "A améliorer", "Conforme (A)", "Exemplaire"
                                _Hotels_VRT_Criteres(i).Hotel_5 = .Fields(i, "P_5")
                            Case ""
                            Case Else
                                Throw New Exception
                        End Select
                    Catch ex As Exception
                        AfficherInformationDansStatusBarDiagSynchro("Erreur n405 " & .Fields(i, "P_5"), True)
                        If System.Diagnostics.Debugger.IsAttached Then Stop
                    End Try

                    ' Copied without checks. numero, like ref, is converted to Long with no Try
                    ' around it.
                    _Hotels_VRT_Criteres(i).Precisions = .Fields(i, "Précisions")
                    _Hotels_VRT_Criteres(i).numero = .Fields(i, "numero")
                    _Hotels_VRT_Criteres(i).Details = .Fields(i, "Details")
                    _Hotels_VRT_Criteres(i).Decalage = .Fields(i, "Decalage")
                    _Hotels_VRT_Criteres(i).visite_mystere = .Fields(i, "visite_mystere")
                    _Hotels_VRT_Criteres(i).chambre = .Fields(i, "chambre")

                Next

            End With

            ' Reached only when the file was read.
            __XML_VRT_Critères = Nothing

        End Sub

    End Class
    ''' <summary>
    ''' VV counterpart of the criteria item, with the same properties, defaults and Clone behaviour
    ''' as the RT and VRT items.
    ''' </summary>
    Friend Class C_Hotels_VV_Criteres
        Implements ICloneable

        Public Property ref As Long = 0
        Public Property Chapitre As String = Nothing
        Public Property N_crietere_doublon As String = Nothing
        Public Property N_crietere As String = Nothing
        Public Property Criteres As String = Nothing
        Public Property Status As String = Nothing
        Public Property Points As String = Nothing
        Public Property Hotel_1 As String = Nothing
        Public Property Hotel_2 As String = Nothing
        Public Property Hotel_3 As String = Nothing
        Public Property Hotel_4 As String = Nothing
        Public Property Hotel_5 As String = Nothing
        Public Property Precisions As String = Nothing
        Public Property numero As Long = 0
        Public Property Details As String = Nothing
        Public Property Decalage As String = Nothing
        Public Property visite_mystere As String = Nothing
        ''' <summary>
        ''' Filled from the chambre column, which is the last one the loader maps for each row.
        ''' </summary>
        Public Property chambre As String = Nothing


        Public Sub New()

        End Sub

        ''' <summary>
        ''' Takes the eighteen values positionally in declaration order. The loader instead fills
        ''' properties after using the empty constructor.
        ''' </summary>
        Public Sub New(__ref As Long, __Chapitre As String, __N_crietere_doublon As String, __N_crietere As String, __Criteres As String, __Status As String, __Points As String, __Hotel_1 As String, __Hotel_2 As String, __Hotel_3 As String, __Hotel_4 As String, __Hotel_5 As String, __Précisions As String, __numero As Long, __Details As String, __Decalage As String, __visite_mystere As String, __chambre As String)

            ref = __ref
            Chapitre = __Chapitre
            N_crietere_doublon = __N_crietere_doublon
            N_crietere = __N_crietere
            Criteres = __Criteres
            Status = __Status
            Points = __Points
            Hotel_1 = __Hotel_1
            Hotel_2 = __Hotel_2
            Hotel_3 = __Hotel_3
            Hotel_4 = __Hotel_4
            Hotel_5 = __Hotel_5
            Precisions = __Précisions
            numero = __numero
            Details = __Details
            Decalage = __Decalage
            visite_mystere = __visite_mystere
            chambre = __chambre

        End Sub

        ''' <summary>
        ''' Shallow copy through MemberwiseClone. All members are Strings or Longs, so nothing
        ''' mutable is shared.
        ''' </summary>
        Public Function Clone() As Object Implements ICloneable.Clone
            Clone = Me.MemberwiseClone
        End Function

    End Class
    ''' <summary>
    ''' Holds the shared VV list, rebuilt from FichierTravailCourantVV by the sub below.
    ''' </summary>
    Friend Class Liste_Hotels_VV_Criteres

        Public Shared Property Hotels_VV_Criteres As List(Of C_Hotels_VV_Criteres)

        Public Shared Sub Creer_Liste_Hotels_VV_Criteres()

            ' Builds Liste_Hotels first, but only when it is Nothing.
            If Not (Liste_Hotels IsNot Nothing) Then
                Liste_Hotels.construire()
            End If

            ' Replaces any earlier VV list before reading, so a failed read leaves this list
            ' empty.
            _Hotels_VV_Criteres = New List(Of C_Hotels_VV_Criteres)

            Dim __XML_VV_Critères As XML

            __XML_VV_Critères = New XML

            With __XML_VV_Critères

                ' Stops with an empty list when LireXML returns a value below 1.
                If .LireXML(FichierTravailCourantVV) < 1 Then
                    Exit Sub
                End If

                ' As in the other loaders, one append per row keeps index i on the item for row i.
                For i As Integer = 0 To .Lignes.Count - 1

                    _Hotels_VV_Criteres.Add(New C_Hotels_VV_Criteres)

                    ' Ref is converted to Long here, and a failure propagates out of the sub with
                    ' the rows loaded so far.
                    _Hotels_VV_Criteres(i).ref = .Fields(i, "Ref")
                    _Hotels_VV_Criteres(i).Chapitre = .Fields(i, "Chapitre")
                    _Hotels_VV_Criteres(i).N_crietere_doublon = .Fields(i, "N_critere_doublon")
                    _Hotels_VV_Criteres(i).N_crietere = .Fields(i, "Numero")
                    _Hotels_VV_Criteres(i).Criteres = .Fields(i, "Desgination_Critère")
                    _Hotels_VV_Criteres(i).Status = .Fields(i, "Status")
                    _Hotels_VV_Criteres(i).Points = .Fields(i, "Points")

                    ' Each P_ column is validated in its own Try, which lets one bad rating be
                    ' reported while the other four are still read.
                    Try
                        Select Case .Fields(i, "P_1")
                            Case "NC", "A améliorer", "Conforme (A)", "Exemplaire"
                                _Hotels_VV_Criteres(i).Hotel_1 = .Fields(i, "P_1")
                            Case ""
                            Case Else
                                Throw New Exception
                        End Select
                    Catch ex As Exception
                        AfficherInformationDansStatusBarDiagSynchro("Erreur n401 " & .Fields(i, "P_1"), True)
                        If System.Diagnostics.Debugger.IsAttached Then Stop
                    End Try

                    Try
                        Select Case .Fields(i, "P_2")
                            Case "NC", "A améliorer", "Conforme (A)", "Exemplaire"
                                _Hotels_VV_Criteres(i).Hotel_2 = .Fields(i, "P_2")
                            Case ""
                            Case Else
                                Throw New Exception
                        End Select
                    Catch ex As Exception
                        AfficherInformationDansStatusBarDiagSynchro("Erreur n402 " & .Fields(i, "P_2"), True)
                        If System.Diagnostics.Debugger.IsAttached Then Stop
                    End Try

                    Try
                        Select Case .Fields(i, "P_3")
                            Case "NC", "A améliorer", "Conforme (A)", "Exemplaire"
                                _Hotels_VV_Criteres(i).Hotel_3 = .Fields(i, "P_3")
                            Case ""
                            Case Else
                                Throw New Exception
                        End Select
                    Catch ex As Exception
                        AfficherInformationDansStatusBarDiagSynchro("Erreur n348 " & .Fields(i, "P_3"), True)
                        If System.Diagnostics.Debugger.IsAttached Then Stop
                    End Try

                    Try
                        Select Case .Fields(i, "P_4")
                            Case "NC", "A améliorer", "Conforme (A)", "Exemplaire"
                                _Hotels_VV_Criteres(i).Hotel_4 = .Fields(i, "P_4")
                            Case ""
                            Case Else
                                Throw New Exception
                        End Select
                    Catch ex As Exception
                        AfficherInformationDansStatusBarDiagSynchro("Erreur n404 " & .Fields(i, "P_4"), True)
                        If System.Diagnostics.Debugger.IsAttached Then Stop
                    End Try

                    Try
                        Select Case .Fields(i, "P_5")
                            Case "NC", "A améliorer", "Conforme (A)", "Exemplaire"
                                _Hotels_VV_Criteres(i).Hotel_5 = .Fields(i, "P_5")
                            Case ""
                            Case Else
                                Throw New Exception
                        End Select
                    Catch ex As Exception
                        ' An unknown P_5 rating is reported with code n405 and its raw value.
                        ' Hotel_5 then stays Nothing.
                        AfficherInformationDansStatusBarDiagSynchro("Erreur n405 " & .Fields(i, "P_5"), True)
                        If System.Diagnostics.Debugger.IsAttached Then Stop
                    End Try

                    ' The last six columns are copied as they are. numero is the only one
                    ' converted to Long.
                    _Hotels_VV_Criteres(i).Precisions = .Fields(i, "Précisions")
                    _Hotels_VV_Criteres(i).numero = .Fields(i, "numero")
                    _Hotels_VV_Criteres(i).Details = .Fields(i, "Details")
                    _Hotels_VV_Criteres(i).Decalage = .Fields(i, "Decalage")
                    _Hotels_VV_Criteres(i).visite_mystere = .Fields(i, "visite_mystere")
                    _Hotels_VV_Criteres(i).chambre = .Fields(i, "chambre")

                Next

            End With

            ' Releases the reader after all rows have been mapped.
            __XML_VV_Critères = Nothing

        End Sub

    End Class
    ''' <summary>
    ''' A row of the Proprete parameter file with two string fields. Unlike the criteria items, it
    ''' has no Clone.
    ''' </summary>
    Friend Class C_Hotel_Proprete


        Public Property ref_parties As String = Nothing
        Public Property NomParties As String = Nothing

        Public Sub New()

        End Sub

        ''' <summary>
        ''' Sets both fields in declaration order. The loader uses the empty constructor instead.
        ''' </summary>
        Public Sub New(__ref_parties As String, __NomParties As String)
            ref_parties = __ref_parties
            NomParties = __NomParties
        End Sub

    End Class

    ''' <summary>
    ''' Holds the shared Proprete list. It can be rebuilt from FichierParametreHotelProprete or read
    ''' and replaced through a second property.
    ''' </summary>
    Friend Class Liste_Hotel_Proprete

        ''' <summary>
        ''' Nothing until Creer_Liste_Hotel_Proprete runs. Hotel_Proprete_SansCreation below reads
        ''' and writes this same backing field.
        ''' </summary>
        Public Shared Property Hotel_Proprete As List(Of C_Hotel_Proprete)

        Public Shared Sub Creer_Liste_Hotel_Proprete()

            ' Builds Liste_Hotels first when it is Nothing, as the criteria loaders do, even
            ' though this loader reads none of its data.
            If Not (Liste_Hotels IsNot Nothing) Then
                Liste_Hotels.construire()
            End If

            ' Replaced before the read, so a failed read leaves an empty list visible through both
            ' properties.
            _Hotel_Proprete = New List(Of C_Hotel_Proprete)


            Dim __XML_Proprete As XML


            __XML_Proprete = New XML

            With __XML_Proprete

                ' Reads the parameter file rather than a current work file. A result below 1
                ' leaves the list empty.
                If .LireXML(FichierParametreHotelProprete) < 1 Then
                    Exit Sub
                End If

                ' One item is appended per row before index i is filled, so the list order follows
                ' the file's row order.
                For i As Integer = 0 To .Lignes.Count - 1

                    _Hotel_Proprete.Add(New C_Hotel_Proprete)

                    ' Both columns are copied as they are, with no check, so an empty or absent
                    ' value is stored as Fields returns it.
                    _Hotel_Proprete(i).ref_parties = .Fields(i, "ref_parties")
                    _Hotel_Proprete(i).NomParties = .Fields(i, "NomParties")


                Next

            End With

            ' Releases the reader; reached only on a successful read.
            __XML_Proprete = Nothing

        End Sub

        ''' <summary>
        ''' A second view of _Hotel_Proprete that never runs the loader. Reading it returns Nothing
        ''' if Creer_Liste_Hotel_Proprete has not run. Assigning it changes what Hotel_Proprete
        ''' returns until the next Creer call replaces the list again.
        ''' </summary>
        Public Shared Property Hotel_Proprete_SansCreation As List(Of C_Hotel_Proprete)
            Get
                Return _Hotel_Proprete
            End Get
            Set(value As List(Of C_Hotel_Proprete))
                _Hotel_Proprete = value
            End Set
        End Property

    End Class


End Namespace
