/*
 * Holds the one controller connection that the whole app shares, kept in a static field and
 * exposed read-only through ActiveController. Connect or the creation event handler that Init
 * subscribes can set that field. Connect reports success only when creation returns a controller
 * and Start returns no error.
 */
using BribeDor;
using System.Windows;

namespace ScannerUtility;

internal class Controller
{
    public static bool Connect(string ip, short id)
    {
        _controller = VelbetorController.VelbetorCreateController(20001, ip, id);
        if (_controller == null)
            return false;

        ControllerErrorCodes err;
        // A failed Start returns false but leaves _controller assigned, so ActiveController is
        // non-null even after a failed connect.
        err = _controller.Start();
        if (err != ControllerErrorCodes.cncNoErrorCode)
        {
            return false;
        }

        return true;
    }

    public static void Init()
    {
        VelbetorController.InitRecord();
        VelbetorController.VelbetorCreateControllerEvent += new BribeDor.VelbetorCreateControllerEventHandler(OnVelbetorCreateControllerEvent);
    }

    #region Properties
    public static ClassController? ActiveController => _controller;
    #endregion

    #region Fields
    static private ClassController? _controller;
    #endregion

    #region Delegates
    static public void OnVelbetorCreateControllerEvent(object sender, VelbetorCreateControllerEventArgs args)
    {
        if (args.flagAbortCreate == false)
        {
            if (args.errorCode == ControllerErrorCodes.cncNoErrorCode)
            {
                _controller = (ClassController?)args.controller;
            }
            else
            {
                MessageBox.Show("VelbetorCreateController runtime error!");
            }
        }
    }
    #endregion
}
