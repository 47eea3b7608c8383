/*
 * Enumerates the CircleMode choices that the Circular and Spherical motion calls accept.
 */
namespace BribeDor
{
	using System.Runtime.InteropServices;

	[GuidAttribute("6C24D0F1-9BFA-11D6-AD8C-000102B71593")]
	public enum CircleModeTypes
	{
		CircleShortestPathType,
		CircleLongestPathType,
		CircleCwType,
		CircleCcwType,
	}
}
