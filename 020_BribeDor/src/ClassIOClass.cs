/*
 * Wraps an I/O COM object whose digital channels are addressed by IOSystem, ModuleNum and Index.
 * Outputs can be read and written, inputs can only be read, and the number of outputs is given for
 * each IO system. The object also raises COM events through __ClassIO.
 */
namespace BribeDor
{
	using System;
	using System.Runtime.CompilerServices;
	using System.Runtime.InteropServices;
	
	[ComImportAttribute()]
	[GuidAttribute("C6BE88B9-6FC4-491D-89E6-E549C490D9EB")]
	[TypeLibTypeAttribute(TypeLibTypeFlags.FHidden)]
	[ComSourceInterfacesAttribute("BribeDor.__ClassIO\0\0")]
	[ClassInterfaceAttribute(ClassInterfaceType.None)]
	public class ClassIOClass : _ClassIO, ClassIO, __ClassIO_Event
	{
		/// <summary>
		/// get_ and set_IOSystemDigitalOutput share DispId 1745027078, forming one property with
		/// three indexes. The setter takes the new value as its final pVal argument.
		/// </summary>
		[DispId(1745027078)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[SpecialName]
		public virtual extern bool get_IOSystemDigitalOutput(
			[ComAliasNameAttribute("BribeDor.IOSystemTypes")] IOSystemTypes IOSystem, 
			short ModuleNum, 
			short Index);
		
		[DispId(1745027078)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[SpecialName]
		public virtual extern void set_IOSystemDigitalOutput(
			[ComAliasNameAttribute("BribeDor.IOSystemTypes")] IOSystemTypes IOSystem, 
			short ModuleNum, 
			short Index, 
			[In] bool pVal);
		
		/// <summary>
		/// Inputs have only a getter, so this property is read-only from managed code.
		/// </summary>
		[DispId(1745027079)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[SpecialName]
		public virtual extern bool get_IOSystemDigitalInput(
			[ComAliasNameAttribute("BribeDor.IOSystemTypes")] IOSystemTypes IOSystem, 
			short ModuleNum, 
			short Index);
		
		[DispId(1745027080)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[SpecialName]
		public virtual extern short get_NumIOSystemDigitalOutputs([ComAliasNameAttribute("BribeDor.IOSystemTypes")] IOSystemTypes IOSystem);
	}
}
