/*
 * Wraps a COM axis-connection object whose two members forward to the COM server and return a
 * ControllerErrorCodes result.
 */
namespace BribeDor
{
	using System.Runtime.CompilerServices;
	using System.Runtime.InteropServices;
	
	[ComImportAttribute()]
	[GuidAttribute("32E79387-077E-41A9-8AD6-C19FD12BC61A")]
	[TypeLibTypeAttribute(TypeLibTypeFlags.FHidden)]
	[ClassInterfaceAttribute(ClassInterfaceType.None)]
	public class ClassAxisConnectionClass : _ClassAxisConnection, ClassAxisConnection
	{
		/// <summary>
		/// Neither call takes arguments, and no managed field records whether the connection was
		/// last enabled or disabled.
		/// </summary>
		[DispId(1610809347)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: ComAliasNameAttribute("BribeDor.ControllerErrorCodes")]
		public virtual extern ControllerErrorCodes Enable();
		
		[DispId(1610809348)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: ComAliasNameAttribute("BribeDor.ControllerErrorCodes")]
		public virtual extern ControllerErrorCodes Disable();
	}
}
