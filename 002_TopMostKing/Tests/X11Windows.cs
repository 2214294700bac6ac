/*
 * Each public method opens its own display connection and closes it in a finally block, so nothing
 * is shared between calls. Find looks only at the direct children of the root window and reads
 * each one's _NET_WM_NAME property. It keeps those whose UTF-8 text equals the title exactly and
 * whose attributes report them viewable. Close sends the window itself a WM_PROTOCOLS client
 * message carrying WM_DELETE_WINDOW, which the receiving program treats as a close request.
 */
using System;
using System.Collections.Generic;
using System.Runtime.InteropServices;
using System.Text;

namespace TopMostKing.Tests
{
    /// <summary>
    /// Finds the shown top-level windows on the X display that have a title, and asks one to close
    /// as a window manager's close box does (WM_DELETE_WINDOW).
    /// </summary>
    internal static class X11Windows
    {
        private const string Lib = "libX11.so.6";

        /// <summary>
        /// The field order and widths follow Xlib's client message event, with IntPtr standing for
        /// each C long, pointer and XID.
        /// </summary>
        [StructLayout(LayoutKind.Sequential)]
        private struct XClientMessageEvent
        {
            public int type;
            public IntPtr serial;
            public int send_event;
            public IntPtr display;
            public IntPtr window;
            public IntPtr message_type;
            public int format;
            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 19)]
            public IntPtr[] data;   // five longs of data, then the rest of the XEvent union
        }

        [DllImport(Lib)] private static extern IntPtr XOpenDisplay(IntPtr name);
        [DllImport(Lib)] private static extern int XCloseDisplay(IntPtr display);
        [DllImport(Lib)] private static extern IntPtr XDefaultRootWindow(IntPtr display);
        [DllImport(Lib)] private static extern IntPtr XInternAtom(IntPtr display, string name, bool onlyIfExists);
        [DllImport(Lib)] private static extern int XQueryTree(IntPtr display, IntPtr window, out IntPtr root, out IntPtr parent, out IntPtr children, out int count);
        [DllImport(Lib)] private static extern int XGetWindowProperty(IntPtr display, IntPtr window, IntPtr property, IntPtr offset, IntPtr length, bool delete, IntPtr type,
            out IntPtr actualType, out int actualFormat, out IntPtr items, out IntPtr bytesAfter, out IntPtr data);
        [DllImport(Lib)] private static extern int XSendEvent(IntPtr display, IntPtr window, bool propagate, IntPtr mask, ref XClientMessageEvent e);
        [DllImport(Lib)] private static extern int XFree(IntPtr data);
        /// <summary>
        /// The attributes are copied into a raw byte buffer instead of a declared struct, so only
        /// the offset read in Find depends on their layout.
        /// </summary>
        [DllImport(Lib)] private static extern int XGetWindowAttributes(IntPtr display, IntPtr window, byte[] attributes);

        public static void Close(IntPtr window)
        {
            IntPtr display = XOpenDisplay(IntPtr.Zero);
            try
            {
                // Format 32 makes the receiver read data as longs, with the first holding the
                // protocol atom.
                var e = new XClientMessageEvent
                {
                    type = 33,   // ClientMessage
                    window = window,
                    message_type = XInternAtom(display, "WM_PROTOCOLS", false),
                    format = 32,
                    data = new IntPtr[19],
                };
                e.data[0] = XInternAtom(display, "WM_DELETE_WINDOW", false);
                // An event mask of zero sends the event to the client that created the window
                // rather than to selected listeners.
                XSendEvent(display, window, false, IntPtr.Zero, ref e);
            }
            finally
            {
                XCloseDisplay(display);
            }
        }

        public static List<IntPtr> Find(string title)
        {
            var found = new List<IntPtr>();
            IntPtr display = XOpenDisplay(IntPtr.Zero);
            IntPtr nameAtom = XInternAtom(display, "_NET_WM_NAME", false);
            // XQueryTree allocates the child array in Xlib memory, so the finally block frees it.
            XQueryTree(display, XDefaultRootWindow(display), out _, out _, out IntPtr children, out int count);
            try
            {
                for (int i = 0; i < count; i++)
                {
                    IntPtr window = Marshal.ReadIntPtr(children, i * IntPtr.Size);
                    // The length is counted in 32-bit units, so at most 1024 bytes of the name are
                    // read. IntPtr.Zero asks for any property type. Windows without the property
                    // return null data and are skipped.
                    XGetWindowProperty(display, window, nameAtom, IntPtr.Zero, (IntPtr)256, false, IntPtr.Zero,
                        out _, out _, out IntPtr items, out _, out IntPtr data);
                    if (data == IntPtr.Zero)
                        continue;
                    var bytes = new byte[(int)items];
                    Marshal.Copy(data, bytes, 0, bytes.Length);
                    XFree(data);
                    var attributes = new byte[256];
                    XGetWindowAttributes(display, window, attributes);
                    if (Encoding.UTF8.GetString(bytes) == title && BitConverter.ToInt32(attributes, 92) == 2)   // map_state IsViewable
                        found.Add(window);
                }
                return found;
            }
            finally
            {
                // The array pointer is zero when there are no children, so XFree is called only
                // when an array was returned.
                if (children != IntPtr.Zero)
                    XFree(children);
                XCloseDisplay(display);
            }
        }
    }
}
