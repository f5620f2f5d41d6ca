// Stand-in for the Windows shell's IACList and IACList2 interfaces (shldisp.h): a list of
// autocomplete strings that can be expanded to the items below a given folder.
namespace QuabeTro.Windows.Forms.AutoComplete.Interop
{
	public interface IACList
	{
		void Expand(string pszExpand);
	}

	public interface IACList2 : IACList
	{
		// 16 = ACLO_FILESYSONLY: only file system items.
		void SetOptions(uint dwFlag);
	}
}
