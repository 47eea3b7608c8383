// Stands in for the parts of the controller's COM class that 011's control panel adds: the
// rotary table object (made when first asked for) and the settings of every axis, the auxiliary
// ones (AuxAxis.cs) after X, Y and Z.
using BribeDor;

namespace BribeDorServer
{
    public partial class Controller
    {
        RotaryTable rotaryTable;

        AxisConfig ConfigOf(short index) =>
            index < Machine.Axes.Count ? Machine.Axes[index] : Machine.AuxAxes[index - Machine.Axes.Count].Config;
    }
}
