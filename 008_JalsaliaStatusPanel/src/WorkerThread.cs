namespace JalsaliaStatusPanel
{
    using System.ComponentModel;
    using System.Runtime.InteropServices;
    using System.Threading;

    /// <summary>
    /// The background USB reader: every 10 ms, while the driver is open, it reads the selected
    /// device (taken under its lock) into the wrapper's native objects. It lives in the form's
    /// components, so disposing them stops it before the native objects are deleted.
    /// </summary>
    public class WorkerThread : Component
    {
        private Thread m_Thread;
        private volatile bool m_bStop;

        public WorkerThread(IContainer container)
        {
            container.Add(this);
        }

        public void Start()
        {
            m_bStop = false;
            m_Thread = new Thread(Run) { IsBackground = true, Name = "USB reader" };
            m_Thread.Start();
        }

        private void Run()
        {
            while (!m_bStop)
            {
                if (JalsaliaNativeWrapper.JalsaliaIsDriverOpen())
                {
                    JalsaliaNativeWrapper.Lock();
                    int device = JalsaliaNativeWrapper.m_nSelectedDevice;
                    bool read = JalsaliaNativeWrapper.JalsaliaReadDeviceStatus(device, JalsaliaNativeWrapper.m_pNativeObject1,
                        JalsaliaNativeWrapper.m_pNativeObject2, JalsaliaNativeWrapper.m_pNativeObject3);
                    Marshal.WriteInt32(JalsaliaNativeWrapper.m_pNativeObject4, read ? device : -1);
                    JalsaliaNativeWrapper.Unlock();
                }
                Thread.Sleep(10);
            }
        }

        protected override void Dispose(bool disposing)
        {
            if (m_Thread != null)
            {
                m_bStop = true;
                m_Thread.Join();
                m_Thread = null;
            }
            base.Dispose(disposing);
        }
    }
}
