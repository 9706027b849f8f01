using System;
using System.Runtime.InteropServices;
using System.Security;
using System.Windows.Forms;

namespace TORTEZA.FileSystemUIComponent
{
	/// <summary>
	/// Auto charset with 260 and 80 character fixed buffers gives the native SHFILEINFO layout.
	/// Changing a size breaks marshalling.
	/// </summary>
	[StructLayout(LayoutKind.Sequential, CharSet = CharSet.Auto)]
	public struct SHFILEINFO
	{
		public IntPtr hIcon;

		public int iIcon;

		public uint dwAttributes;

		[MarshalAs(UnmanagedType.ByValTStr, SizeConst = 260)]
		public string szDisplayName;

		[MarshalAs(UnmanagedType.ByValTStr, SizeConst = 80)]
		public string szTypeName;
	}
}
