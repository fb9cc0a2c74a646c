// Stand-in for Microsoft.WindowsCE.Forms (.NET Compact Framework): Message and MessageWindow,
// the only members the parts use. A MessageWindow is a hidden control made on the constructing
// thread. Its handle is what native code posts to: the coredll stand-in (stubs/device/coredll.c)
// hands every PostMessage/SendMessage to the sink registered here, which runs WndProc on the
// window's thread (BeginInvoke for a post, Invoke for a send). Handle 0xFFFF reaches every window.
using System;
using System.Collections.Generic;
using System.Runtime.InteropServices;
using System.Windows.Forms;

namespace Microsoft.WindowsCE.Forms
{
    public struct Message
    {
        public IntPtr HWnd;
        public int Msg;
        public IntPtr WParam;
        public IntPtr LParam;
        public IntPtr Result;

        public static Message Create(IntPtr hWnd, int msg, IntPtr wparam, IntPtr lparam)
        {
            Message m = new Message();
            m.HWnd = hWnd; m.Msg = msg; m.WParam = wparam; m.LParam = lparam;
            return m;
        }
    }

    public class MessageWindow : IDisposable
    {
        private delegate IntPtr MessageSink(IntPtr hWnd, int msg, IntPtr wParam, IntPtr lParam, int send);

        [DllImport("coredll.dll")]
        private static extern void CoreSetMessageSink(MessageSink sink);

        private static readonly IntPtr Broadcast = new IntPtr(0xFFFF);
        private static readonly Dictionary<IntPtr, MessageWindow> windows = new Dictionary<IntPtr, MessageWindow>();
        private static MessageSink sink;

        private readonly Control control;
        private readonly IntPtr hwnd;

        public MessageWindow()
        {
            control = new Control();
            control.Visible = false;
            hwnd = control.Handle;
            lock (windows)
            {
                if (sink == null)
                {
                    sink = Deliver;
                    CoreSetMessageSink(sink);
                }
                windows[hwnd] = this;
            }
        }

        public IntPtr Hwnd { get { return hwnd; } }

        protected virtual void WndProc(ref Message m)
        {
        }

        public void Dispose()
        {
            lock (windows) windows.Remove(hwnd);
            control.Dispose();
        }

        private IntPtr Dispatch(int msg, IntPtr wParam, IntPtr lParam)
        {
            Message m = Message.Create(hwnd, msg, wParam, lParam);
            WndProc(ref m);
            return m.Result;
        }

        private static IntPtr Deliver(IntPtr hWnd, int msg, IntPtr wParam, IntPtr lParam, int send)
        {
            List<MessageWindow> targets = new List<MessageWindow>();
            lock (windows)
            {
                if (hWnd == Broadcast) targets.AddRange(windows.Values);
                else if (windows.ContainsKey(hWnd)) targets.Add(windows[hWnd]);
            }
            IntPtr result = IntPtr.Zero;
            foreach (MessageWindow w in targets)
            {
                if (w.control.IsDisposed) continue;
                if (send == 0)
                    w.control.BeginInvoke(new Func<int, IntPtr, IntPtr, IntPtr>(w.Dispatch), msg, wParam, lParam);
                else if (w.control.InvokeRequired)
                    result = (IntPtr)w.control.Invoke(new Func<int, IntPtr, IntPtr, IntPtr>(w.Dispatch), msg, wParam, lParam);
                else
                    result = w.Dispatch(msg, wParam, lParam);
            }
            return targets.Count > 0 ? (send == 0 ? new IntPtr(1) : result) : IntPtr.Zero;
        }
    }
}
