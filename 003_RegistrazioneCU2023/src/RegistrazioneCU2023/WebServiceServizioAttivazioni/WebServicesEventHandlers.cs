using System.Xml.Serialization;
using System.Web.Services.Protocols;
using System.Web.Services;

namespace RegistrazioneCU2023.WebServiceServizioAttivazioni
{
	[System.CodeDom.Compiler.GeneratedCode("System.Web.Services", "4.8.3761.0")]
	public delegate void AttivaLicenzaCompletedEventHandler(object sender, AttivaLicenzaCompletedEventArgs e);
	
	[System.CodeDom.Compiler.GeneratedCode("System.Web.Services", "4.8.3761.0")]
	public delegate void CodiceAttivazioneCompletedEventHandler(object sender, CodiceAttivazioneCompletedEventArgs e);
	
	[System.CodeDom.Compiler.GeneratedCode("System.Web.Services", "4.8.3761.0")]
	public delegate void DisattivazioneLicenzaCompletedEventHandler(object sender, DisattivazioneLicenzaCompletedEventArgs e);
}
