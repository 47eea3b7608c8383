/*
 * Binds the joystick's enable flag and speed. Getters read the controller live and setters write
 * through to it. Update copies the controller's values back through those setters so that change
 * notifications are raised.
 */
using CommunityToolkit.Mvvm.ComponentModel;

namespace Velbetor.MVVM
{
    public class Joystick : ObservableObject
    {
        private BribeDor.ClassJoystick Inst { get; }
        public Joystick(BribeDor.ClassJoystick inst) 
        { 
            Inst = inst;
        }
        public void Update()
        {
            Enable = Inst.Enable;
            Speed = Inst.Speed;
        }
        public bool Enable
        {
            get => Inst.Enable;
            set
            {
                // The test uses the cached field, not the controller, so a new value brought in by
                // Update is also written back to the controller before the notification.
                if (_enable != value)
                {
                    _enable = value;
                    Inst.Enable = value;
                    OnPropertyChanged("Enable");
                }
            }
        }
        public double Speed
        {
            get => Inst.Speed;
            set
            {
                if (_speed != value)
                {
                    _speed = value;
                    Inst.Speed = value;
                    OnPropertyChanged("Speed");
                }
            }
        }
        private bool _enable;
        private double _speed;
    }
}
