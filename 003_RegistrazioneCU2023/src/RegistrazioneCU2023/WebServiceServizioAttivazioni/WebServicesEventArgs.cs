namespace RegistrazioneCU2023.WebServiceServizioAttivazioni
{
	[System.CodeDom.Compiler.GeneratedCode("System.Web.Services", "4.8.3761.0")]
	[System.Diagnostics.DebuggerStepThrough]
	[System.ComponentModel.DesignerCategory("code")]
	public partial class AttivaLicenzaCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs
	{
		internal AttivaLicenzaCompletedEventArgs(System.Exception error, bool cancelled, object userState)
			: base(error, cancelled, userState)
		{
		}
	}

	[System.CodeDom.Compiler.GeneratedCode("System.Web.Services", "4.8.3761.0")]
	[System.Diagnostics.DebuggerStepThrough]
	[System.ComponentModel.DesignerCategory("code")]
	public partial class CodiceAttivazioneCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs
	{
		internal CodiceAttivazioneCompletedEventArgs(System.Exception error, bool cancelled, object userState)
			: base(error, cancelled, userState)
		{
		}
	}

	[System.CodeDom.Compiler.GeneratedCode("System.Web.Services", "4.8.3761.0")]
	[System.Diagnostics.DebuggerStepThrough]
	[System.ComponentModel.DesignerCategory("code")]
	public partial class DisattivazioneLicenzaCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs
	{
		internal DisattivazioneLicenzaCompletedEventArgs(System.Exception error, bool cancelled, object userState)
			: base(error, cancelled, userState)
		{
		}
	}
}
