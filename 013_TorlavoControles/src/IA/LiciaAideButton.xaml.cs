using System;
using System.Windows;
using System.Windows.Controls;

namespace Torlavo.Controles.IA
{
    /// <summary>
    /// Bouton compact d'aide LiciA : signale le clic à l'hôte par l'événement Clicked.
    /// </summary>
    public partial class LiciaAideButton : UserControl
    {
        public event EventHandler Clicked;

        public LiciaAideButton()
        {
            InitializeComponent();
        }

        void MainButton_Click(object sender, RoutedEventArgs e)
        {
            Clicked?.Invoke(this, EventArgs.Empty);
        }
    }
}
