// Stand-in for the licence-key library SKeyLicenzaCU2023, which cannot be had.
// It holds only the namespace, so that `using SKeyLicenzaCU2023;` compiles.
// It makes no key and passes no check.
namespace SKeyLicenzaCU2023
{
	// C# needs at least one type in a namespace for `using` to resolve.
	internal static class NamespacePlaceholder
	{
	}
}
