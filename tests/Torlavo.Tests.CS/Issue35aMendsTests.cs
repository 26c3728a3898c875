using System;
using System.Globalization;
using Xunit;
using ZalmeRix;

namespace Torlavo.Tests.Issue35
{
    /// <summary>
    /// Issue 35, mends of parts 001, 007, 009 and 013: the wait control of TORLAVO Synchro (009) reads the
    /// progress of a transfer from the status text it is given.
    /// </summary>
    public class Issue35aMendsTests : IDisposable
    {
        readonly Frm_TORLAVO_Synchro fenetre;
        readonly Ctrl_Wait_frm attente;

        public Issue35aMendsTests()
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
