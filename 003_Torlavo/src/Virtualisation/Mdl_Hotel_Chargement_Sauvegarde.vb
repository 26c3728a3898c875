Namespace Virtualisation
    ''' <summary>
    ''' All members are Shared, so the class keeps no state between calls. Every Charger_ function
    ''' returns True for any input, and every Sauvegarder_ sub returns without side effects.
    ''' </summary>
    Friend Class Mdl_Hotel_Chargement_Sauvegarde
#Region "Déclarations sauvegarde et chargement données Hotel"
#Region "General Type Mission"
        ''' <summary>
        ''' Returns True on every call without checking any condition, so a caller's branch for a
        ''' False result can never be taken through this function.
        ''' </summary>
        Private Shared Function Verifier_si_Lancement_depuis_le_module_impression() As Boolean
            ' Assigning to the function's own name sets its return value, and nothing after it
            ' changes that, so True comes back. Without this line a Boolean function would return
            ' False, the type's default value.
            Verifier_si_Lancement_depuis_le_module_impression = True
        End Function
        ''' <summary>
        ''' Returns at once for any arguments, writes nothing and raises no exception, so nothing
        ''' reaches chemin_base_donnees or base_de_donnee through this call.
        ''' </summary>
        Shared Sub Sauvegarder_Hotel_General_Type_Mission(chemin_base_donnees As String, base_de_donnee As String)

        End Sub
        ''' <summary>
        ''' Returns True for any arguments, including Nothing or empty strings, and opens no file or
        ''' database. A caller that checks this result always carries on as after a successful load.
        ''' </summary>
        Shared Function Charger_Hotel_General_Type_Mission(chemin_base_donnees As String, base_de_donnee As String) As Boolean
            ' The assignment does not leave the function; control still runs on to End Function,
            ' and no later line changes the result. Neither parameter is read, so
            ' Charger_Hotel_General_Type_Mission("a", "b") and a call with two Nothing arguments
            ' give the same True.
            Charger_Hotel_General_Type_Mission = True

        End Function
#End Region

#Region "EN_TETE"
#Region "Hotel"
        ''' <summary>
        ''' Like every Charger_ function in this class, this returns True whatever path and database
        ''' name it is given. A False result never comes from this section.
        ''' </summary>
        Shared Function Charger_Hotel_H_General(chemin_base_donnees As String, base_de_donnee As String) As Boolean
            ' Both parameters are passed ByVal by default, so a change to chemin_base_donnees
            ' inside this body could never reach the caller's variable. Here neither one is
            ' touched, and the result is fixed at True.
            Charger_Hotel_H_General = True
        End Function
        ''' <summary>
        ''' Each H loader has a saver with the same suffix further down, nine of each, so the two
        ''' lists line up one to one. Reperage pairs with Sauvegarder_Hotel_H_Reperage.
        ''' </summary>
        Shared Function Charger_Hotel_H_Reperage(chemin_base_donnees As String, base_de_donnee As String) As Boolean
            ' The result is set once and never reassigned, and there is no branch, so no path
            ' through this function can yield False.
            Charger_Hotel_H_Reperage = True
        End Function
        ''' <summary>
        ''' Chambre_Liste and Chambre loaders exist only in the H, RT, RL, VV and C sections. The M
        ''' and VRT sections offer no room routines here.
        ''' </summary>
        Shared Function Charger_Hotel_H_Chambre_Liste(chemin_base_donnees As String, base_de_donnee As String) As Boolean
            ' Among the loaders Chambre_Liste comes before Chambre and Surfaces, while among the
            ' savers Surfaces comes first. The order of declaration has no effect, because none of
            ' these members calls another.
            Charger_Hotel_H_Chambre_Liste = True
        End Function
        ''' <summary>
        ''' Calling this before or after Charger_Hotel_H_Chambre_Liste gives the same result.
        ''' Neither one reads or writes anything the other could see, since the class declares no
        ''' fields.
        ''' </summary>
        Shared Function Charger_Hotel_H_Chambre(chemin_base_donnees As String, base_de_donnee As String) As Boolean
            Charger_Hotel_H_Chambre = True
        End Function
        ''' <summary>
        ''' No field receives data here, so the matching Sauvegarder_Hotel_H_Surfaces gets nothing
        ''' from this call to write back. A load followed by a save through these two members leaves
        ''' nothing changed.
        ''' </summary>
        Shared Function Charger_Hotel_H_Surfaces(chemin_base_donnees As String, base_de_donnee As String) As Boolean
            Charger_Hotel_H_Surfaces = True
        End Function
        ''' <summary>
        ''' The result does not depend on whether any criteria data exists at the given location,
        ''' because nothing at chemin_base_donnees or base_de_donnee is opened or queried.
        ''' </summary>
        Shared Function Charger_Hotel_H_CriteresObligatoires_NonObtenus(chemin_base_donnees As String, base_de_donnee As String) As Boolean
            Charger_Hotel_H_CriteresObligatoires_NonObtenus = True
        End Function
        ''' <summary>
        ''' Being Shared, this is called on the class name, for example
        ''' Mdl_Hotel_Chargement_Sauvegarde.Charger_Hotel_H_CriteresCarte_NonObtenus(p, b), and
        ''' needs no instance. Because the class is Friend, only code in the same assembly can reach
        ''' it.
        ''' </summary>
        Shared Function Charger_Hotel_H_CriteresCarte_NonObtenus(chemin_base_donnees As String, base_de_donnee As String) As Boolean
            Charger_Hotel_H_CriteresCarte_NonObtenus = True
        End Function
        ''' <summary>
        ''' Example: a caller that writes If Not Charger_Hotel_H_Resultats_CriteresCarte(p, b) Then
        ''' never enters its Then branch, because the value returned is the constant True.
        ''' </summary>
        Shared Function Charger_Hotel_H_Resultats_CriteresCarte(chemin_base_donnees As String, base_de_donnee As String) As Boolean
            Charger_Hotel_H_Resultats_CriteresCarte = True
        End Function
        ''' <summary>
        ''' There is no Try block and no call to anything that could throw. A caller's error
        ''' handling around this loader is never reached through it.
        ''' </summary>
        Shared Function Charger_Hotel_H_Resultats_CriteresObligatoires(chemin_base_donnees As String, base_de_donnee As String) As Boolean
            Charger_Hotel_H_Resultats_CriteresObligatoires = True
        End Function

        ''' <summary>
        ''' Sauvegarder_ subs return no status, so a caller cannot tell from the call whether
        ''' anything was stored. None of them in this class writes anything.
        ''' </summary>
        Shared Sub Sauvegarder_Hotel_H_General(chemin_base_donnees As String, base_de_donnee As String)

        End Sub
        ''' <summary>
        ''' The body is empty, so passing Nothing for either argument raises no
        ''' NullReferenceException; neither argument is ever dereferenced.
        ''' </summary>
        Shared Sub Sauvegarder_Hotel_H_Reperage(chemin_base_donnees As String, base_de_donnee As String)

        End Sub
        ''' <summary>
        ''' Among the savers Surfaces is declared before Chambre_Liste, the reverse of the loader
        ''' order. Callers may invoke the savers in any sequence with the same outcome.
        ''' </summary>
        Shared Sub Sauvegarder_Hotel_H_Surfaces(chemin_base_donnees As String, base_de_donnee As String)

        End Sub
        ''' <summary>
        ''' The sub ends at once, so calling it twice, or with the same arguments repeated, has
        ''' exactly the same outcome as calling it once.
        ''' </summary>
        Shared Sub Sauvegarder_Hotel_H_Chambre_Liste(chemin_base_donnees As String, base_de_donnee As String)

        End Sub
        ''' <summary>
        ''' Only the two location strings come in, and no room values are passed as arguments. With
        ''' the body empty, neither string is read.
        ''' </summary>
        Shared Sub Sauvegarder_Hotel_H_Chambre(chemin_base_donnees As String, base_de_donnee As String)

        End Sub
        ''' <summary>
        ''' The H criteria savers keep the same order as their loaders: obligatory, then card, then
        ''' the two results subs.
        ''' </summary>
        Shared Sub Sauvegarder_Hotel_H_CriteresObligatoires_NonObtenus(chemin_base_donnees As String, base_de_donnee As String)

        End Sub
        Shared Sub Sauvegarder_Hotel_H_CriteresCarte_NonObtenus(chemin_base_donnees As String, base_de_donnee As String)

        End Sub
        ''' <summary>
        ''' A Sub can only be called as a statement. Unlike Charger_Hotel_H_Resultats_CriteresCarte,
        ''' there is no value here for a caller to place in an If.
        ''' </summary>
        Shared Sub Sauvegarder_Hotel_H_Resultats_CriteresCarte(chemin_base_donnees As String, base_de_donnee As String)

        End Sub
        ''' <summary>
        ''' This last saver completes the H region's nine pairs, one loader and one saver per
        ''' suffix.
        ''' </summary>
        Shared Sub Sauvegarder_Hotel_H_Resultats_CriteresObligatoires(chemin_base_donnees As String, base_de_donnee As String)

        End Sub
#End Region

#Region "Maison"
        ''' <summary>
        ''' Same contract as the H loaders: True for any arguments, with nothing read.
        ''' </summary>
        Shared Function Charger_Hotel_M_General(chemin_base_donnees As String, base_de_donnee As String) As Boolean
            ' The M region has seven loaders against nine in H. Code written for H cannot just
            ' swap the letter for the room calls, because Charger_Hotel_M_Chambre and
            ' Charger_Hotel_M_Chambre_Liste do not exist in this class.
            Charger_Hotel_M_General = True
        End Function
        Shared Function Charger_Hotel_M_Reperage(chemin_base_donnees As String, base_de_donnee As String) As Boolean
            ' Example: Charger_Hotel_M_Reperage("x", "y") And Charger_Hotel_M_Surfaces("x", "y")
            ' evaluates to True And True, which is True, whatever the strings.
            Charger_Hotel_M_Reperage = True
        End Function
        Shared Function Charger_Hotel_M_Surfaces(chemin_base_donnees As String, base_de_donnee As String) As Boolean
            Charger_Hotel_M_Surfaces = True
        End Function
        Shared Function Charger_Hotel_M_CriteresObligatoires_NonObtenus(chemin_base_donnees As String, base_de_donnee As String) As Boolean
            ' The M criteria loaders repeat the H names exactly, with only the section letter
            ' changed, so the four criteria calls can be swapped between H and M one for one.
            Charger_Hotel_M_CriteresObligatoires_NonObtenus = True
        End Function
        Shared Function Charger_Hotel_M_CriteresCarte_NonObtenus(chemin_base_donnees As String, base_de_donnee As String) As Boolean
            Charger_Hotel_M_CriteresCarte_NonObtenus = True
        End Function
        Shared Function Charger_Hotel_M_Resultats_CriteresCarte(chemin_base_donnees As String, base_de_donnee As String) As Boolean
            Charger_Hotel_M_Resultats_CriteresCarte = True
        End Function
        Shared Function Charger_Hotel_M_Resultats_CriteresObligatoires(chemin_base_donnees As String, base_de_donnee As String) As Boolean
            ' This is the last M loader, and its result is the same constant as every other loader
            ' in the region.
            Charger_Hotel_M_Resultats_CriteresObligatoires = True
        End Function

        ''' <summary>
        ''' Same contract as the H savers: returns for any arguments without writing.
        ''' </summary>
        Shared Sub Sauvegarder_Hotel_M_General(chemin_base_donnees As String, base_de_donnee As String)

        End Sub
        ''' <summary>
        ''' The M savers follow the H saver order without the two room subs: General, Reperage,
        ''' Surfaces, then the four criteria subs.
        ''' </summary>
        Shared Sub Sauvegarder_Hotel_M_Reperage(chemin_base_donnees As String, base_de_donnee As String)

        End Sub
        Shared Sub Sauvegarder_Hotel_M_Surfaces(chemin_base_donnees As String, base_de_donnee As String)

        End Sub
        Shared Sub Sauvegarder_Hotel_M_CriteresObligatoires_NonObtenus(chemin_base_donnees As String, base_de_donnee As String)

        End Sub
        Shared Sub Sauvegarder_Hotel_M_CriteresCarte_NonObtenus(chemin_base_donnees As String, base_de_donnee As String)

        End Sub
        Shared Sub Sauvegarder_Hotel_M_Resultats_CriteresCarte(chemin_base_donnees As String, base_de_donnee As String)

        End Sub
        ''' <summary>
        ''' With this sub the M region pairs seven savers with its seven loaders, suffix for suffix.
        ''' </summary>
        Shared Sub Sauvegarder_Hotel_M_Resultats_CriteresObligatoires(chemin_base_donnees As String, base_de_donnee As String)

        End Sub
#End Region
#End Region

#Region "RT"
        ''' <summary>
        ''' The RT loaders follow the same rule: each returns True regardless of the path or
        ''' database name.
        ''' </summary>
        Shared Function Charger_Hotel_RT_General(chemin_base_donnees As String, base_de_donnee As String) As Boolean
            ' RT has the full set of nine loaders, as H does, including both room loaders, so H
            ' and RT calls differ only in the section letter.
            Charger_Hotel_RT_General = True
        End Function
        Shared Function Charger_Hotel_RT_Reperage(chemin_base_donnees As String, base_de_donnee As String) As Boolean
            Charger_Hotel_RT_Reperage = True
        End Function
        Shared Function Charger_Hotel_RT_Chambre_Liste(chemin_base_donnees As String, base_de_donnee As String) As Boolean
            ' Charger_Hotel_RT_Chambre_Liste and Charger_Hotel_RT_Chambre are independent calls.
            ' Either can be made alone, and each returns True without the other having run.
            Charger_Hotel_RT_Chambre_Liste = True
        End Function
        Shared Function Charger_Hotel_RT_Chambre(chemin_base_donnees As String, base_de_donnee As String) As Boolean
            Charger_Hotel_RT_Chambre = True
        End Function
        Shared Function Charger_Hotel_RT_Surfaces(chemin_base_donnees As String, base_de_donnee As String) As Boolean
            Charger_Hotel_RT_Surfaces = True
        End Function
        Shared Function Charger_Hotel_RT_CriteresObligatoires_NonObtenus(chemin_base_donnees As String, base_de_donnee As String) As Boolean
            Charger_Hotel_RT_CriteresObligatoires_NonObtenus = True
        End Function
        Shared Function Charger_Hotel_RT_CriteresCarte_NonObtenus(chemin_base_donnees As String, base_de_donnee As String) As Boolean
            Charger_Hotel_RT_CriteresCarte_NonObtenus = True
        End Function
        Shared Function Charger_Hotel_RT_Resultats_CriteresCarte(chemin_base_donnees As String, base_de_donnee As String) As Boolean
            Charger_Hotel_RT_Resultats_CriteresCarte = True
        End Function
        Shared Function Charger_Hotel_RT_Resultats_CriteresObligatoires(chemin_base_donnees As String, base_de_donnee As String) As Boolean
            Charger_Hotel_RT_Resultats_CriteresObligatoires = True
        End Function

        ''' <summary>
        ''' The RT savers repeat the H saver order, with Surfaces ahead of Chambre_Liste and
        ''' Chambre, and all nine match an RT loader by suffix.
        ''' </summary>
        Shared Sub Sauvegarder_Hotel_RT_General(chemin_base_donnees As String, base_de_donnee As String)

        End Sub
        Shared Sub Sauvegarder_Hotel_RT_Reperage(chemin_base_donnees As String, base_de_donnee As String)

        End Sub
        Shared Sub Sauvegarder_Hotel_RT_Surfaces(chemin_base_donnees As String, base_de_donnee As String)

        End Sub
        Shared Sub Sauvegarder_Hotel_RT_Chambre_Liste(chemin_base_donnees As String, base_de_donnee As String)

        End Sub
        Shared Sub Sauvegarder_Hotel_RT_Chambre(chemin_base_donnees As String, base_de_donnee As String)

        End Sub
        Shared Sub Sauvegarder_Hotel_RT_CriteresObligatoires_NonObtenus(chemin_base_donnees As String, base_de_donnee As String)

        End Sub
        Shared Sub Sauvegarder_Hotel_RT_CriteresCarte_NonObtenus(chemin_base_donnees As String, base_de_donnee As String)

        End Sub
        Shared Sub Sauvegarder_Hotel_RT_Resultats_CriteresCarte(chemin_base_donnees As String, base_de_donnee As String)

        End Sub
        ''' <summary>
        ''' This last RT saver closes a region that matches H member for member, nine loaders and
        ''' nine savers.
        ''' </summary>
        Shared Sub Sauvegarder_Hotel_RT_Resultats_CriteresObligatoires(chemin_base_donnees As String, base_de_donnee As String)

        End Sub
#End Region

#Region "VRT"
        ''' <summary>
        ''' The VRT section has no Chambre_Liste or Chambre routines, matching the M section. Each
        ''' loader returns True for any arguments.
        ''' </summary>
        Shared Function Charger_Hotel_VRT_General(chemin_base_donnees As String, base_de_donnee As String) As Boolean
            Charger_Hotel_VRT_General = True
        End Function
        Shared Function Charger_Hotel_VRT_Reperage(chemin_base_donnees As String, base_de_donnee As String) As Boolean
            ' Example: Charger_Hotel_VRT_Reperage(Nothing, Nothing) returns True, because the body
            ' never touches either argument.
            Charger_Hotel_VRT_Reperage = True
        End Function
        Shared Function Charger_Hotel_VRT_Surfaces(chemin_base_donnees As String, base_de_donnee As String) As Boolean
            Charger_Hotel_VRT_Surfaces = True
        End Function
        Shared Function Charger_Hotel_VRT_CriteresObligatoires_NonObtenus(chemin_base_donnees As String, base_de_donnee As String) As Boolean
            Charger_Hotel_VRT_CriteresObligatoires_NonObtenus = True
        End Function
        Shared Function Charger_Hotel_VRT_CriteresCarte_NonObtenus(chemin_base_donnees As String, base_de_donnee As String) As Boolean
            Charger_Hotel_VRT_CriteresCarte_NonObtenus = True
        End Function
        Shared Function Charger_Hotel_VRT_Resultats_CriteresCarte(chemin_base_donnees As String, base_de_donnee As String) As Boolean
            Charger_Hotel_VRT_Resultats_CriteresCarte = True
        End Function
        Shared Function Charger_Hotel_VRT_Resultats_CriteresObligatoires(chemin_base_donnees As String, base_de_donnee As String) As Boolean
            Charger_Hotel_VRT_Resultats_CriteresObligatoires = True
        End Function

        ''' <summary>
        ''' The VRT savers take the M saver shape: General, Reperage, Surfaces and the four criteria
        ''' subs, with no room subs.
        ''' </summary>
        Shared Sub Sauvegarder_Hotel_VRT_General(chemin_base_donnees As String, base_de_donnee As String)

        End Sub
        Shared Sub Sauvegarder_Hotel_VRT_Reperage(chemin_base_donnees As String, base_de_donnee As String)

        End Sub
        Shared Sub Sauvegarder_Hotel_VRT_Surfaces(chemin_base_donnees As String, base_de_donnee As String)

        End Sub
        Shared Sub Sauvegarder_Hotel_VRT_CriteresObligatoires_NonObtenus(chemin_base_donnees As String, base_de_donnee As String)

        End Sub
        Shared Sub Sauvegarder_Hotel_VRT_CriteresCarte_NonObtenus(chemin_base_donnees As String, base_de_donnee As String)

        End Sub
        Shared Sub Sauvegarder_Hotel_VRT_Resultats_CriteresCarte(chemin_base_donnees As String, base_de_donnee As String)
        End Sub
        ''' <summary>
        ''' This last VRT saver gives the region seven savers, each paired with one of its seven
        ''' loaders.
        ''' </summary>
        Shared Sub Sauvegarder_Hotel_VRT_Resultats_CriteresObligatoires(chemin_base_donnees As String, base_de_donnee As String)

        End Sub
#End Region

#Region "RL"
        ''' <summary>
        ''' The RL loaders return True for any arguments, including Nothing.
        ''' </summary>
        Shared Function Charger_Hotel_RL_General(chemin_base_donnees As String, base_de_donnee As String) As Boolean
            ' RL has the same nine loaders as H and RT, so the three regions share one set of
            ' suffixes.
            Charger_Hotel_RL_General = True
        End Function
        Shared Function Charger_Hotel_RL_Reperage(chemin_base_donnees As String, base_de_donnee As String) As Boolean
            Charger_Hotel_RL_Reperage = True
        End Function
        Shared Function Charger_Hotel_RL_Chambre_Liste(chemin_base_donnees As String, base_de_donnee As String) As Boolean
            ' As in H and RT, the room list loader and the single room loader are declared next to
            ' each other, and either may be called first.
            Charger_Hotel_RL_Chambre_Liste = True
        End Function
        Shared Function Charger_Hotel_RL_Chambre(chemin_base_donnees As String, base_de_donnee As String) As Boolean
            Charger_Hotel_RL_Chambre = True
        End Function
        Shared Function Charger_Hotel_RL_Surfaces(chemin_base_donnees As String, base_de_donnee As String) As Boolean
            Charger_Hotel_RL_Surfaces = True
        End Function
        Shared Function Charger_Hotel_RL_CriteresObligatoires_NonObtenus(chemin_base_donnees As String, base_de_donnee As String) As Boolean
            Charger_Hotel_RL_CriteresObligatoires_NonObtenus = True
        End Function
        Shared Function Charger_Hotel_RL_CriteresCarte_NonObtenus(chemin_base_donnees As String, base_de_donnee As String) As Boolean
            Charger_Hotel_RL_CriteresCarte_NonObtenus = True
        End Function
        Shared Function Charger_Hotel_RL_Resultats_CriteresCarte(chemin_base_donnees As String, base_de_donnee As String) As Boolean
            Charger_Hotel_RL_Resultats_CriteresCarte = True
        End Function
        Shared Function Charger_Hotel_RL_Resultats_CriteresObligatoires(chemin_base_donnees As String, base_de_donnee As String) As Boolean
            Charger_Hotel_RL_Resultats_CriteresObligatoires = True
        End Function

        ''' <summary>
        ''' The RL savers list Surfaces before the room subs, as the H and RT savers do, and none of
        ''' them depends on an RL loader having been called before.
        ''' </summary>
        Shared Sub Sauvegarder_Hotel_RL_General(chemin_base_donnees As String, base_de_donnee As String)

        End Sub
        Shared Sub Sauvegarder_Hotel_RL_Reperage(chemin_base_donnees As String, base_de_donnee As String)

        End Sub
        Shared Sub Sauvegarder_Hotel_RL_Surfaces(chemin_base_donnees As String, base_de_donnee As String)

        End Sub
        Shared Sub Sauvegarder_Hotel_RL_Chambre_Liste(chemin_base_donnees As String, base_de_donnee As String)

        End Sub
        Shared Sub Sauvegarder_Hotel_RL_Chambre(chemin_base_donnees As String, base_de_donnee As String)

        End Sub
        Shared Sub Sauvegarder_Hotel_RL_CriteresObligatoires_NonObtenus(chemin_base_donnees As String, base_de_donnee As String)

        End Sub
        Shared Sub Sauvegarder_Hotel_RL_CriteresCarte_NonObtenus(chemin_base_donnees As String, base_de_donnee As String)

        End Sub
        Shared Sub Sauvegarder_Hotel_RL_Resultats_CriteresCarte(chemin_base_donnees As String, base_de_donnee As String)

        End Sub
        ''' <summary>
        ''' This final RL saver completes nine loader and saver pairs for the region.
        ''' </summary>
        Shared Sub Sauvegarder_Hotel_RL_Resultats_CriteresObligatoires(chemin_base_donnees As String, base_de_donnee As String)

        End Sub
#End Region


#Region "VV"
        ''' <summary>
        ''' The VV loaders return True for any arguments, including Nothing.
        ''' </summary>
        Shared Function Charger_Hotel_VV_General(chemin_base_donnees As String, base_de_donnee As String) As Boolean
            ' VV has ten loaders, the nine suffixes of H plus Surfaces_Pension.
            Charger_Hotel_VV_General = True
        End Function
        Shared Function Charger_Hotel_VV_Reperage(chemin_base_donnees As String, base_de_donnee As String) As Boolean
            Charger_Hotel_VV_Reperage = True
        End Function
        Shared Function Charger_Hotel_VV_Chambre_Liste(chemin_base_donnees As String, base_de_donnee As String) As Boolean
            Charger_Hotel_VV_Chambre_Liste = True
        End Function
        Shared Function Charger_Hotel_VV_Chambre(chemin_base_donnees As String, base_de_donnee As String) As Boolean
            Charger_Hotel_VV_Chambre = True
        End Function
        Shared Function Charger_Hotel_VV_Surfaces(chemin_base_donnees As String, base_de_donnee As String) As Boolean
            ' Charger_Hotel_VV_Surfaces and the following Charger_Hotel_VV_Surfaces_Pension are
            ' separate calls. One returning True says nothing about the other, and each returns
            ' True on its own.
            Charger_Hotel_VV_Surfaces = True
        End Function
        ''' <summary>
        ''' Surfaces_Pension exists only in the VV and C sections. The other sections offer Surfaces
        ''' alone.
        ''' </summary>
        Shared Function Charger_Hotel_VV_Surfaces_Pension(chemin_base_donnees As String, base_de_donnee As String) As Boolean
            Charger_Hotel_VV_Surfaces_Pension = True
        End Function
        Shared Function Charger_Hotel_VV_CriteresObligatoires_NonObtenus(chemin_base_donnees As String, base_de_donnee As String) As Boolean
            Charger_Hotel_VV_CriteresObligatoires_NonObtenus = True
        End Function
        Shared Function Charger_Hotel_VV_CriteresCarte_NonObtenus(chemin_base_donnees As String, base_de_donnee As String) As Boolean
            Charger_Hotel_VV_CriteresCarte_NonObtenus = True
        End Function
        Shared Function Charger_Hotel_VV_Resultats_CriteresCarte(chemin_base_donnees As String, base_de_donnee As String) As Boolean
            Charger_Hotel_VV_Resultats_CriteresCarte = True
        End Function
        Shared Function Charger_Hotel_VV_Resultats_CriteresObligatoires(chemin_base_donnees As String, base_de_donnee As String) As Boolean
            Charger_Hotel_VV_Resultats_CriteresObligatoires = True
        End Function

        Shared Sub Sauvegarder_Hotel_VV_General(chemin_base_donnees As String, base_de_donnee As String)

        End Sub
        Shared Sub Sauvegarder_Hotel_VV_Reperage(chemin_base_donnees As String, base_de_donnee As String)

        End Sub
        Shared Sub Sauvegarder_Hotel_VV_Surfaces(chemin_base_donnees As String, base_de_donnee As String)

        End Sub
        ''' <summary>
        ''' Among the savers, Surfaces_Pension sits right after Surfaces, just as its loader follows
        ''' Charger_Hotel_VV_Surfaces.
        ''' </summary>
        Shared Sub Sauvegarder_Hotel_VV_Surfaces_Pension(chemin_base_donnees As String, base_de_donnee As String)

        End Sub
        Shared Sub Sauvegarder_Hotel_VV_Chambre_Liste(chemin_base_donnees As String, base_de_donnee As String)

        End Sub
        Shared Sub Sauvegarder_Hotel_VV_Chambre(chemin_base_donnees As String, base_de_donnee As String)

        End Sub
        Shared Sub Sauvegarder_Hotel_VV_CriteresObligatoires_NonObtenus(chemin_base_donnees As String, base_de_donnee As String)

        End Sub
        Shared Sub Sauvegarder_Hotel_VV_CriteresCarte_NonObtenus(chemin_base_donnees As String, base_de_donnee As String)

        End Sub
        Shared Sub Sauvegarder_Hotel_VV_Resultats_CriteresCarte(chemin_base_donnees As String, base_de_donnee As String)

        End Sub
        ''' <summary>
        ''' This last VV saver brings the region to ten savers, one for each VV loader suffix.
        ''' </summary>
        Shared Sub Sauvegarder_Hotel_VV_Resultats_CriteresObligatoires(chemin_base_donnees As String, base_de_donnee As String)

        End Sub
#End Region

#Region "C"
        ''' <summary>
        ''' The C loaders return True for any arguments and read nothing.
        ''' </summary>
        Shared Function Charger_Hotel_C_General(chemin_base_donnees As String, base_de_donnee As String) As Boolean
            ' C matches VV member for member: ten loaders and ten savers with the same suffixes,
            ' Surfaces_Pension included.
            Charger_Hotel_C_General = True
        End Function
        Shared Function Charger_Hotel_C_Reperage(chemin_base_donnees As String, base_de_donnee As String) As Boolean
            Charger_Hotel_C_Reperage = True
        End Function
        Shared Function Charger_Hotel_C_Chambre_Liste(chemin_base_donnees As String, base_de_donnee As String) As Boolean
            Charger_Hotel_C_Chambre_Liste = True
        End Function
        Shared Function Charger_Hotel_C_Chambre(chemin_base_donnees As String, base_de_donnee As String) As Boolean
            ' The single room loader takes no room number or index, only the two location strings,
            ' so every call with the same strings is indistinguishable, and all of them return
            ' True.
            Charger_Hotel_C_Chambre = True
        End Function
        Shared Function Charger_Hotel_C_Surfaces(chemin_base_donnees As String, base_de_donnee As String) As Boolean
            Charger_Hotel_C_Surfaces = True
        End Function
        ''' <summary>
        ''' Like its VV counterpart, this returns True whatever the arguments.
        ''' </summary>
        Shared Function Charger_Hotel_C_Surfaces_Pension(chemin_base_donnees As String, base_de_donnee As String) As Boolean
            Charger_Hotel_C_Surfaces_Pension = True
        End Function
        Shared Function Charger_Hotel_C_CriteresObligatoires_NonObtenus(chemin_base_donnees As String, base_de_donnee As String) As Boolean
            Charger_Hotel_C_CriteresObligatoires_NonObtenus = True
        End Function
        Shared Function Charger_Hotel_C_CriteresCarte_NonObtenus(chemin_base_donnees As String, base_de_donnee As String) As Boolean
            Charger_Hotel_C_CriteresCarte_NonObtenus = True
        End Function
        Shared Function Charger_Hotel_C_Resultats_CriteresCarte(chemin_base_donnees As String, base_de_donnee As String) As Boolean
            Charger_Hotel_C_Resultats_CriteresCarte = True
        End Function
        Shared Function Charger_Hotel_C_Resultats_CriteresObligatoires(chemin_base_donnees As String, base_de_donnee As String) As Boolean
            Charger_Hotel_C_Resultats_CriteresObligatoires = True
        End Function

        Shared Sub Sauvegarder_Hotel_C_General(chemin_base_donnees As String, base_de_donnee As String)

        End Sub
        Shared Sub Sauvegarder_Hotel_C_Reperage(chemin_base_donnees As String, base_de_donnee As String)

        End Sub
        Shared Sub Sauvegarder_Hotel_C_Surfaces(chemin_base_donnees As String, base_de_donnee As String)

        End Sub
        ''' <summary>
        ''' Surfaces_Pension is the only saver besides Surfaces that is declared here and in VV but
        ''' in no other region.
        ''' </summary>
        Shared Sub Sauvegarder_Hotel_C_Surfaces_Pension(chemin_base_donnees As String, base_de_donnee As String)

        End Sub
        Shared Sub Sauvegarder_Hotel_C_Chambre_Liste(chemin_base_donnees As String, base_de_donnee As String)

        End Sub
        Shared Sub Sauvegarder_Hotel_C_Chambre(chemin_base_donnees As String, base_de_donnee As String)

        End Sub
        Shared Sub Sauvegarder_Hotel_C_CriteresObligatoires_NonObtenus(chemin_base_donnees As String, base_de_donnee As String)

        End Sub
        Shared Sub Sauvegarder_Hotel_C_CriteresCarte_NonObtenus(chemin_base_donnees As String, base_de_donnee As String)

        End Sub
        Shared Sub Sauvegarder_Hotel_C_Resultats_CriteresCarte(chemin_base_donnees As String, base_de_donnee As String)

        End Sub
        ''' <summary>
        ''' This is the final member of the class. Every Charger_ function across all regions,
        ''' General_Type_Mission included, has a Sauvegarder_ sub with the same suffix, and every
        ''' Sauvegarder_ sub has its Charger_.
        ''' </summary>
        Shared Sub Sauvegarder_Hotel_C_Resultats_CriteresObligatoires(chemin_base_donnees As String, base_de_donnee As String)

        End Sub
#End Region

#End Region
    End Class
End Namespace
