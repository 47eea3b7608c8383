namespace JalsaliaStatusPanel
{
    using System;
    using System.Runtime.InteropServices;

    /// <summary>
    /// The Jalsalia driver calls (jalsalia.dll; here stubs/jalsalia) and the state shared with the
    /// USB reader: the selected device and its lock, and the native objects the reader fills with
    /// the device's readings (1 board status, 2 axis statuses, 3 axis properties, 4 the device
    /// they were read from, -1 for none).
    /// </summary>
    public static class JalsaliaNativeWrapper
    {
        public const int AxesPerDevice = 3;
        public static readonly string[] PropertyNames = { "Current Limit (mA)", "Proportional Gain", "Integral Gain", "Current Offset (mA)", "Demand Current (mA)", "Drive Enable" };
        public static readonly string[] StatusNames = { "Target Current (mA)", "Measured Current (mA)", "Drive Enabled", "Current Limited" };

        public static int m_nSelectedDevice;
        public static int m_nSelectedDevice_Lock;
        public static IntPtr m_pNativeObject1;
        public static IntPtr m_pNativeObject2;
        public static IntPtr m_pNativeObject3;
        public static IntPtr m_pNativeObject4;

        [DllImport("jalsalia.dll")] public static extern bool JalsaliaIsDriverOpen();
        [DllImport("jalsalia.dll")] public static extern bool JalsaliaOpenDriver();
        [DllImport("jalsalia.dll")] public static extern void JalsaliaCloseDriver();
        [DllImport("jalsalia.dll")] public static extern int JalsaliaGetDeviceCount();
        [DllImport("jalsalia.dll")] public static extern bool JalsaliaSetAxisProperty(int axis, int property, double value);
        [DllImport("jalsalia.dll")] public static extern bool JalsaliaReadDeviceStatus(int device, IntPtr board, IntPtr statuses, IntPtr properties);

        public static void CreateNativeObjects()
        {
            m_pNativeObject1 = Marshal.AllocHGlobal(sizeof(int));
            m_pNativeObject2 = Marshal.AllocHGlobal(sizeof(double) * AxesPerDevice * StatusNames.Length);
            m_pNativeObject3 = Marshal.AllocHGlobal(sizeof(double) * AxesPerDevice * PropertyNames.Length);
            m_pNativeObject4 = Marshal.AllocHGlobal(sizeof(int));
            Marshal.WriteInt32(m_pNativeObject4, -1);
        }

        /// <summary>Frees one native object and clears the field that held it.</summary>
        public static void Delete(IntPtr p)
        {
            if (p == IntPtr.Zero) return;
            if (p == m_pNativeObject1) m_pNativeObject1 = IntPtr.Zero;
            if (p == m_pNativeObject2) m_pNativeObject2 = IntPtr.Zero;
            if (p == m_pNativeObject3) m_pNativeObject3 = IntPtr.Zero;
            if (p == m_pNativeObject4) m_pNativeObject4 = IntPtr.Zero;
            Marshal.FreeHGlobal(p);
        }

        /// <summary>Takes the selected-device lock the way the form does: retry about every ms.</summary>
        public static void Lock()
        {
            while (1 == System.Threading.Interlocked.Exchange(ref m_nSelectedDevice_Lock, 1))
                System.Threading.Thread.CurrentThread.Join(1);
        }

        public static void Unlock()
        {
            System.Threading.Interlocked.Exchange(ref m_nSelectedDevice_Lock, 0);
        }
    }
}
