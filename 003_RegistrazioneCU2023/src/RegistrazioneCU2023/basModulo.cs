/*
 * Holds application-wide state as public static fields: three flags that start false and an
 * application path that starts empty.
 */
using Microsoft.VisualBasic;
using System.Windows.Forms;
using System.Security.Cryptography;
using SKeyLicenzaCU2023;

namespace RegistrazioneCU2023
{
	static class basModulo
	{
		public static bool Uscita = false;
		public static bool LicenzaCorretta = false;
		public static bool StoUscendo = false;
		public static string AppPath = "";
	}
}
