/*
 * Describes a disposable wrapped field with its type name, custom storage strings, SQL type,
 * numeric precision, scale and length, value getter and setter, runtime type and managed-scripting
 * flag.
 */
using System;

using Galtarix.AscentCapture.Scripting;
using Galtarix.Capture.AdminModule.InteropServices;

namespace Galtarix.AscentCapture.Scripting.NetScript
{
	internal interface IFieldWrapper : IDisposable
	{
		string TypeName { get; }
		string GetTypeCustomStorageString(string strName);
		Object Field { get; }
		int SqlType { get; }
		int NumericPrecision { get; }
		int NumericScale { get; }
		int Length { get; }
		String get_Value();
		void set_Value(ref string strValue);
		Type Type { get; }
		bool IsManagedScripting { get; }
	}
}
