// The link to the tablet that 003's US keyboard (Frm_Clavier_US) opens through C_OCR: a TCP connection
// to the tablet's address and port, tried for at most half a second.
using System.Net.Sockets;

namespace Torlavo.Fonction_LDiag
{
    public partial class C_OCR
    {
        private TcpClient _Tablette;

        public C_OCR() { }

        /// <summary>Connects to the tablet at _IP:_Port; State_connexion_tablette tells whether it answered.</summary>
        public C_OCR(string _IP, string _Port)
        {
            try
            {
                _Tablette = new TcpClient();
                if (!_Tablette.ConnectAsync(_IP, int.Parse(_Port)).Wait(500)) CloseConnexion();
            }
            catch
            {
                CloseConnexion();
            }
        }

        public bool State_connexion_tablette => _Tablette != null && _Tablette.Connected;

        public void CloseConnexion()
        {
            _Tablette?.Close();
            _Tablette = null;
        }
    }
}
