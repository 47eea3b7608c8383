// The part's resources (Resources.resx): the form icon and the probe-status image, blank
// placeholders from art/ for the missing art.
namespace VelbetorCmmControlPanel.Properties
{
	internal static class Resources
	{
		static readonly System.Resources.ResourceManager resourceMan =
			new System.Resources.ResourceManager("VelbetorCmmControlPanel.Properties.Resources", typeof(Resources).Assembly);

		internal static System.Drawing.Icon Panel => (System.Drawing.Icon)resourceMan.GetObject("Panel");
		internal static System.Drawing.Bitmap ProbeStatusRed => (System.Drawing.Bitmap)resourceMan.GetObject("ProbeStatusRed");
	}
}
