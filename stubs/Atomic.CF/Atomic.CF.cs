// Stand-in for Atomic.CF, only the members JalleDex calls: a network monitor on
// System.Net.NetworkInformation and an invoker that runs a callback on a control's thread.
using System;
using System.Collections.Generic;
using System.Linq;
using System.Net.NetworkInformation;
using System.Net.Sockets;
using System.Threading;
using System.Windows.Forms;

namespace Atomic.CF
{
    public class NetworkEventArgs : EventArgs
    {
        public NetworkEventArgs(string ipAddress, string eventReason) { IPAddress = ipAddress; EventReason = eventReason; }

        // The machine's first IPv4 address ("" when there is none) and "Connected" or "Disconnected".
        public string IPAddress { get; }
        public string EventReason { get; }
    }

    public class Network : IDisposable
    {
        readonly ManualResetEvent stop = new ManualResetEvent(false);

        // frmMain passes (True, 5, False, "", icon): monitoring on, checked every 5 seconds. The last three
        // arguments (a notification flag, its text and icon) have nothing to show on the desktop.
        public Network(bool monitor, int checkSeconds, bool notify, string notifyText, IntPtr notifyIcon)
        {
            if (!monitor) return;
            bool last = Connected;
            new Thread(() =>
            {
                while (!stop.WaitOne(checkSeconds * 1000))
                {
                    bool now = Connected;
                    if (now == last) continue;
                    last = now;
                    NetworkConnected?.Invoke(this, new NetworkEventArgs(Address(), now ? "Connected" : "Disconnected"));
                }
            }) { IsBackground = true }.Start();
        }

        // Raised on the monitor's thread when the network state changes.
        public event EventHandler<NetworkEventArgs> NetworkConnected;

        // What .NET's NetworkInterface.GetIsNetworkAvailable documents (an interface that is up and is no
        // loopback or tunnel); Mono's own always answers true.
        public static bool Connected => Up().Any();

        static IEnumerable<NetworkInterface> Up() =>
            NetworkInterface.GetAllNetworkInterfaces().Where(n => n.OperationalStatus == OperationalStatus.Up
                && n.NetworkInterfaceType != NetworkInterfaceType.Loopback && n.NetworkInterfaceType != NetworkInterfaceType.Tunnel);

        static string Address() =>
            Up().SelectMany(n => n.GetIPProperties().UnicastAddresses)
                .Select(a => a.Address)
                .FirstOrDefault(a => a.AddressFamily == AddressFamily.InterNetwork)?.ToString() ?? "";

        public void Dispose() => stop.Set();
    }

    public static class Utils
    {
        public delegate void UIUpdate(object[] args);

        public class Invoker
        {
            readonly Control control;

            public Invoker(Control control) { this.control = control; }

            // Runs the callback on the control's thread and waits for it.
            public void Invoke(UIUpdate callback, object[] args) => control.Invoke(callback, new object[] { args });
        }
    }
}
