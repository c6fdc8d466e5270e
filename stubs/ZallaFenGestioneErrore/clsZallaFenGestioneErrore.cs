// Plain stand-in for the maker's error-reporting service, which can't be had here: it sends
// nothing anywhere, it shows the report and asks the user whether the program goes on.
using System.Windows.Forms;

namespace ZallaFenGestioneErrore
{
    public class clsZallaFenGestioneErrore
    {
        /// <summary>Returns "Y" when the user chooses to go on, else "N".</summary>
        public string GestioneErroreRest_Y_N(string Messaggio)
        {
            var risposta = MessageBox.Show(Messaggio + "\r\n\r\nContinuare?", "Errore", MessageBoxButtons.YesNo, MessageBoxIcon.Error);
            return risposta == DialogResult.Yes ? "Y" : "N";
        }
    }
}
