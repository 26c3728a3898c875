/*
 * Collects MySQL connection settings typed by the user and checks them by opening a real
 * connection. Both buttons build the same connection string from the host, user, password, port
 * and database boxes. Tester only reports success and leaves the form open, while Valider closes
 * the form once the connection opens. Known MySQL error numbers become French hints, and the
 * outcome is left in the public resultat field for whoever showed the form.
 */
using System;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System.Windows.Forms;

namespace Torlavo.Virtualisation
{
    public partial class Frm_Data_MySQL : global::System.Windows.Forms.Form
    {
        public Frm_Data_MySQL()
        {
            InitializeComponent();
        }

        /// <summary>
        /// Holds its default, None, until a connection opens, and then either button sets it to OK.
        /// No handler here sets it to anything else. It is a separate field from the form's own
        /// DialogResult property.
        /// </summary>
        public global::System.Windows.Forms.DialogResult resultat;

        private void BtnValider_Click(object sender, System.EventArgs e)
        {
            // The keys are the library's aliases for host, user, password, port and database, and
            // the builder joins them into one connection string. For example, if the port box is
            // left untouched, the port is its default text, 3306.
            var builder = new MySql.Data.MySqlClient.MySqlConnectionStringBuilder();
            builder["server"] = Txt_Host.Text;
            builder["uid"] = Txt_Identifant.Text;
            builder["pwd"] = Txt_Password.Text;
            builder["port"] = Txt_Port.Text;
            builder["database"] = Txt_Base_de_donnee.Text;
            var connectionString = builder.ConnectionString;
            using (var connection = new MySql.Data.MySqlClient.MySqlConnection(connectionString))
            {
                try
                {
                    // Opening is the actual check: it fails with a MySqlException when the host,
                    // the credentials or the database name are wrong.
                    connection.Open();

                    // resultat is set before Close so that it is in place once the form closes.
                    // The using block then disposes the connection, so none stays open.
                    resultat = DialogResult.OK;
                    Close();
                }
                catch (MySql.Data.MySqlClient.MySqlException ex)
                {
                    // Only five error numbers get a message. Any other MySqlException is caught
                    // without a message, and the form stays open with resultat unchanged.
                    if (ex.Number == (int)MySql.Data.MySqlClient.MySqlErrorCode.UnableToConnectToHost)
                    {
                        global::System.Windows.Forms.MessageBox.Show("Veuillez vérifier l'adresse du serveur MySQL et le port utilisés.");
                    }
                    else if (ex.Number == (int)MySql.Data.MySqlClient.MySqlErrorCode.AccessDenied)
                    {
                        global::System.Windows.Forms.MessageBox.Show("Veuillez verifier votre nom d'utilisateur et mot de passe.");
                    }
                    else if (ex.Number == (int)MySql.Data.MySqlClient.MySqlErrorCode.NotSupportedAuthMode)
                    {
                        global::System.Windows.Forms.MessageBox.Show("Veuillez mettre à jour votre version de MySQL");
                    }
                    else if (ex.Number == (int)MySql.Data.MySqlClient.MySqlErrorCode.UnknownDatabase)
                    {
                        global::System.Windows.Forms.MessageBox.Show("Veuillez vérifier le nom de la base de donnée");
                    }
                    else if (ex.Number == (int)MySql.Data.MySqlClient.MySqlErrorCode.HostNotPrivileged)
                    {
                        global::System.Windows.Forms.MessageBox.Show("Pair non vérifié.");
                    }
                }
            }
        }

        private void Btn_Tester_Click(object sender, System.EventArgs e)
        {
            var builder = new MySql.Data.MySqlClient.MySqlConnectionStringBuilder();
            builder["server"] = Txt_Host.Text;
            builder["uid"] = Txt_Identifant.Text;
            builder["pwd"] = Txt_Password.Text;
            builder["port"] = Txt_Port.Text;
            builder["database"] = Txt_Base_de_donnee.Text;
            var connectionString = builder.ConnectionString;
            using (var connection = new MySql.Data.MySqlClient.MySqlConnection(connectionString))
            {
                try
                {
                    connection.Open();

                    // Unlike Valider, a successful test leaves the form open. resultat still
                    // becomes OK, so it reads OK after a good test even if Valider is never
                    // clicked.
                    global::System.Windows.Forms.MessageBox.Show("Connexion au serveur établie", "Succès", default, global::System.Windows.Forms.MessageBoxIcon.Information);
                    resultat = DialogResult.OK;
                }
                catch (MySql.Data.MySqlClient.MySqlException ex)
                {
                    if (ex.Number == (int)MySql.Data.MySqlClient.MySqlErrorCode.UnableToConnectToHost)
                    {
                        global::System.Windows.Forms.MessageBox.Show("Veuillez vérifier l'adresse du serveur MySQL et le port utilisés.");
                    }
                    else if (ex.Number == (int)MySql.Data.MySqlClient.MySqlErrorCode.AccessDenied)
                    {
                        global::System.Windows.Forms.MessageBox.Show("Veuillez verifier votre nom d'utilisateur et mot de passe.");
                    }
                    else if (ex.Number == (int)MySql.Data.MySqlClient.MySqlErrorCode.NotSupportedAuthMode)
                    {
                        global::System.Windows.Forms.MessageBox.Show("Veuillez mettre à jour votre version de MySQL");
                    }
                    else if (ex.Number == (int)MySql.Data.MySqlClient.MySqlErrorCode.UnknownDatabase)
                    {
                        global::System.Windows.Forms.MessageBox.Show("Veuillez vérifier le nom de la base de donnée");
                    }
                    else if (ex.Number == (int)MySql.Data.MySqlClient.MySqlErrorCode.HostNotPrivileged)
                    {
                        global::System.Windows.Forms.MessageBox.Show("Pair non vérifié.");
                    }
                }
            }
        }
    }
}
