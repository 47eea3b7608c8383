/*
 * Declares the delegate types for the controller's error, motion and probe events. Each handler
 * receives one item object passed in as a COM interface.
 */
using System.Runtime.InteropServices;

namespace BribeDor
{
	/// <summary>
	/// TypeIdentifier makes the runtime treat this delegate as equivalent to others with the same
	/// scope and name. MarshalAs with In passes the argument one way as an interface pointer.
	/// </summary>
	[TypeIdentifier("f6ac21cd-ef8f-4261-96e6-988300481814", "BribeDor.__ClassController_ErrorEventEventHandler")]
	public delegate void __ClassController_ErrorEventEventHandler([MarshalAs(UnmanagedType.Interface), In] ClassErrorItem pError);

	[TypeIdentifier("f6ac21cd-ef8f-4261-96e6-988300481814", "BribeDor.__ClassController_MotionEventEventHandler")]
	public delegate void __ClassController_MotionEventEventHandler([MarshalAs(UnmanagedType.Interface), In] ClassMotionItem pItem);

	[TypeIdentifier("f6ac21cd-ef8f-4261-96e6-988300481814", "BribeDor.__ClassController_ProbeEventEventHandler")]
	public delegate void __ClassController_ProbeEventEventHandler([MarshalAs(UnmanagedType.Interface), In] ClassProbeItem pItem);
}
