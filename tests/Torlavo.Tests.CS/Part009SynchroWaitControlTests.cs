using System;
using System.Globalization;
using Xunit;
using ZalmeRix;

namespace Torlavo.Tests.Part009
{
    /// <summary>
    /// The wait control of TORLAVO Synchro (part 009) reads the progress of a transfer from the status text it
    /// is given.
    /// </summary>
    public class Part009SynchroWaitControlTests : IDisposable
    {
        readonly Frm_TORLAVO_Synchro fenetre;
        readonly Ctrl_Wait_frm attente;

        public Part009SynchroWaitControlTests()
        {
            fenetre = TORLAVO_Synchro.Formulaire = new Frm_TORLAVO_Synchro(new string[0]);
            attente = new Ctrl_Wait_frm { Fenetre_Frm_Gestion_Clients = fenetre };
        }

        public void Dispose()
        {
            attente.Dispose();
            fenetre.Dispose();
            TORLAVO_Synchro.Formulaire = null;
        }

        // A counter in brackets before the percentage: the gauge takes the figure after the bracket.
        [Fact]
        public void TheGaugeReadsThePercentageAfterABracketedCounter()
        {
            attente.lbl_etat_avancement_transmission.Text = "[12] 45 % - COPIE % FICHIERS";
            Assert.Equal(45, attente.VCircularProgressBar1.Value);
        }

        // A figure with decimals in a status word: the status is still shown, and the control does not throw.
        [Fact]
        public void AStatusWithADecimalFigureIsShown()
        {
            string virgule = CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator;
            attente.lbl_etat_avancement_transmission.Text = "[354] COPIE 2" + virgule + "5 %";
            Assert.Equal("[354]COPIE2" + virgule + "5%", fenetre.Lbl_Etat_transferts.Text);
        }
    }
}
