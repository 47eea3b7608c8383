// Stands in for the controller's ClassUserDisplayClass: the position shown on the controller's
// own display (no display here, so it is only kept).
using BribeDor;

namespace BribeDorServer
{
    public class UserDisplay : ClassUserDisplay
    {
        readonly Point position = new Point();
        public ClassPoint Position => position;
        public bool SetPosition(double x, double y, double z)
        {
            position.x = x; position.y = y; position.z = z;
            return true;
        }
    }
}
