namespace Galtarix.CaptureDataObjects
{
	/// <summary>
	/// Enumeration describes exception strings that may be used
	/// when throwing exceptions inside the DataCaptureObjects dll
	/// </summary>
	internal enum CaptureDataObjectsExceptionsEnum
	{
		/// <summary>
		/// Explicit value so the code stays fixed if members are added.
		/// </summary>
		AdminSemaphoreLocked = 100
	} //enum CaptureDataObjectsExceptionEnum
} //namespace Galtarix.CaptureDataObjects
