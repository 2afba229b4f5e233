/*
 * Declares a late-bound COM dispatch interface, identified by a fixed GUID, whose single Create
 * call takes a connection string and returns a variant.
 */
namespace DevExpress.Xpo.DB.Helpers.ADOXChunk {
	using System;
	using System.Runtime.InteropServices;

	[
		ComImport,
		InterfaceType(ComInterfaceType.InterfaceIsIDispatch),
		Guid("00000603-0000-0010-8000-00aa006d2ea4"),
		TypeLibType(TypeLibTypeFlags.FLicensed)
	]
	public interface CatalogInt {
		[DispId(0x00000006)]
		[return: MarshalAs(UnmanagedType.Struct)]
		object Create([In] string connectString);
	}
}
