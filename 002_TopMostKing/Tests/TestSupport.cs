using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Reflection;
using System.Runtime.InteropServices;
using System.Text;
using System.Threading;
using System.Windows.Forms;

namespace TopMostKing.Tests
{
    /// <summary>
    /// A local server on 127.0.0.1 that answers every request with one fixed body and keeps the
    /// requested addresses.
    /// </summary>
    internal sealed class LocalServer : IDisposable
    {
        private readonly HttpListener listener = new HttpListener();
        public readonly List<string> Requests = new List<string>();
        public readonly string Url;
        public string Answer;

        public LocalServer(string answer)
        {
            Answer = answer;
            var probe = new TcpListener(IPAddress.Loopback, 0);
            probe.Start();
            int port = ((IPEndPoint)probe.LocalEndpoint).Port;
            probe.Stop();
            Url = "http://127.0.0.1:" + port;
            listener.Prefixes.Add(Url + "/");
            listener.Start();
            new Thread(Serve) { IsBackground = true }.Start();
        }

        private void Serve()
        {
            try
            {
                while (listener.IsListening)
                {
                    HttpListenerContext ctx = listener.GetContext();
                    lock (Requests)
                        Requests.Add(ctx.Request.Url.PathAndQuery);
                    byte[] body = Encoding.UTF8.GetBytes(Answer);
                    ctx.Response.OutputStream.Write(body, 0, body.Length);
                    ctx.Response.Close();
                }
            }
            catch (Exception)
            {
            }
        }

        public void Dispose()
        {
            listener.Close();
        }
    }

    /// <summary>
    /// Closes the dialogs that the code under test opens: each tick it hands the newest open form
    /// to the test's handler (when given), else closes it; the text of each message box and the
    /// type of each other form are kept, and what the handler throws is thrown again at the end.
    /// </summary>
    internal sealed class DialogCloser : IDisposable
    {
        private readonly System.Windows.Forms.Timer timer = new System.Windows.Forms.Timer { Interval = 150 };
        private readonly Func<Form, bool> handler;
        private readonly Form[] standing;
        public readonly List<string> Messages = new List<string>();
        public readonly List<Type> Forms = new List<Type>();
        private Exception failure;

        public DialogCloser(Func<Form, bool> handler = null)
        {
            this.handler = handler;
            standing = Application.OpenForms.Cast<Form>().ToArray();
            timer.Tick += OnTick;
            timer.Start();
        }

        private void OnTick(object sender, EventArgs e)
        {
            Form top = Application.OpenForms.Cast<Form>().LastOrDefault(f => f.Visible && !standing.Contains(f));
            if (top == null)
                return;
            FieldInfo textField = top.GetType().GetField("msgbox_text", BindingFlags.NonPublic | BindingFlags.Instance);
            if (textField != null)
            {
                Messages.Add((string)textField.GetValue(top));
                top.Close();
                return;
            }
            if (!Forms.Contains(top.GetType()))
                Forms.Add(top.GetType());
            try
            {
                if (handler == null || handler(top))
                    top.Close();
            }
            catch (Exception ex)
            {
                failure = ex;
                top.Close();
            }
        }

        public void Dispose()
        {
            timer.Dispose();
            if (failure != null)
                throw new Exception("Failed in a dialog", failure);
        }
    }

    internal static class TestState
    {
        public static readonly string MruDir = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "TopMostKing");
        public static readonly string MruPath = Path.Combine(MruDir, "mru.xml");

        /// <summary>Where the program and its built-in Cursors, Audios and Gifs are beside the tests.</summary>
        public static readonly string BinDir = Path.GetDirectoryName(typeof(FormMain).Assembly.Location);

        [DllImport("libdl.so.2")]
        private static extern IntPtr dlopen(string file, int mode);

        [DllImport("libdl.so.2")]
        private static extern IntPtr dlsym(IntPtr handle, string name);

        /// <summary>What the stand-in's last SetSystemCursor put in place: "id", "size" or "blank" (stubs/win32/user32.c).</summary>
        public static int StubCursor(string what)
        {
            return Marshal.ReadInt32(dlsym(dlopen(Path.Combine(BinDir, "libuser32.so"), 2), "cursor_" + what));
        }

        public static void DeleteSettings()
        {
            if (Directory.Exists(MruDir))
                Directory.Delete(MruDir, true);
        }

        /// <summary>
        /// The main window, as the program creates it, shown behind the licence gate: the test
        /// starts where a registration confirmed by the server would have left the program.
        /// </summary>
        public static FormMain StartBehindTheGate(string urlHome = "http://127.0.0.1:1")
        {
            Program.fm = new FormMain { urlHome = urlHome, registered = true };
            Program.fm.Show();
            Program.fm.instDir = BinDir;   // the start-up path is the test runner's folder here
            return Program.fm;
        }

        /// <summary>Calls one of the form's private handlers, as its control would.</summary>
        public static object Call(object target, string method, params object[] args)
        {
            return target.GetType().GetMethod(method, BindingFlags.NonPublic | BindingFlags.Instance).Invoke(target, args);
        }

        /// <summary>One of the form's private controls or fields.</summary>
        public static T Field<T>(object target, string name)
        {
            return (T)target.GetType().GetField(name, BindingFlags.NonPublic | BindingFlags.Instance).GetValue(target);
        }

        /// <summary>
        /// Takes up the quit message that Application.Exit leaves pending, so that it ends no later
        /// test's dialog.
        /// </summary>
        public static void TakeUpPendingQuit()
        {
            using (new DialogCloser())
            using (var pending = new Form())
                pending.ShowDialog();
        }
    }
}
