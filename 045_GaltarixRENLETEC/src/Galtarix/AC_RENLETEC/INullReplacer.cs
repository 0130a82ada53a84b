namespace Galtarix.AC_RENLETEC
{
	/// <summary>
	/// Class to handle passing strings of null chars between .Net and vb6 code.
	/// .Net doesn't pass strings of null chars between .Net and vb6 very well.
	/// This code replaces nulls with a non null string and then replaces that
	/// string with nulls on the other side.  Unfortunately, we have to create
	/// this extra layer.
	/// </summary>
	[System.Runtime.InteropServices.ComVisible(true),
	System.Runtime.InteropServices.InterfaceType(System.Runtime.InteropServices.ComInterfaceType.InterfaceIsDual),
	System.Runtime.InteropServices.Guid("91866774-70E3-481c-B2FB-952477F1B38A")]
	public interface INullReplacer 
	{
		/// <summary>
		/// Takes a string input, finds any instances of aplicable nulls within that string,
		/// and replaces them with a non-null character, ^.
		/// </summary>
		/// <param name="strInput">The target string containing the nulls to be removed.</param>
		/// <returns>The string with nulls removed.</returns>
		string ReplaceNulls		( string strInput		);

		/// <summary>
		/// Takes a string input, finds any instances of the character ^, which was used as
		/// a placeholder for nulls earlier, and replaces it with a null string.
		/// </summary>
		/// <param name="strInput">The target string containing the place holders.</param>
		/// <returns>The restored string with nulls replaced..</returns>
		string RestoreNulls		( string strInput		);
	}
}
