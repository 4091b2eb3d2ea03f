using System;
using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using BarTradeHost;
using fenmeVan;
using StandIn.Server;

namespace CSharp.Tests
{
    /// <summary>
    /// What 001's panel test classes share: a stand-in server of their own with its tapes stopped, a shown form for
    /// BarTradeSetup with its log kept, ApplicationInfo's sign-in statics reset, and the end through the main node's
    /// UnInit. Modal dialogs are answered by a timer: by default an error box (shown on this thread, also one of an
    /// earlier test's worker) is closed; AnswerDialogs gives another answer.
    /// </summary>
    public abstract class PanelTest : IDisposable
    {
        protected readonly StandInServer server = StandInServer.Start(0);
        protected readonly Form form;
        protected readonly BarTradeSetup setup = new BarTradeSetup();
        protected readonly List<string> log = new List<string>();
        private readonly Timer dialogTimer = new Timer { Interval = 100 };
        private Action<Form> answer = open =>
        {
            if (open.GetType().Name.Contains("MessageBox"))
                open.DialogResult = DialogResult.OK;
        };

        protected PanelTest(int formWidth = 430)
        {
            form = new Form { ClientSize = new Size(formWidth, 720) };
            server.Feed.Stop();
            ApplicationInfo.IsAreadyLogin = false;
            ApplicationInfo.SessionLock = true;
            ApplicationInfo.IsLogout = false;
            ApplicationInfo.KEY_ID = "YOUR_DEFAULT_KEY_ID";
            ApplicationInfo.AESKEY = "YOUR_DEFAULT_AES_KEY";
            setup.Log += line => log.Add(line);
            dialogTimer.Tick += (s, e) =>
            {
                foreach (Form open in Application.OpenForms.Cast<Form>().Where(f => f != form && f.Visible && f.Modal).ToList())
                    answer(open);
            };
            dialogTimer.Start();
            form.Show();
        }

        /// <summary>Hands each visible modal form other than the test's form to answer instead of the default.</summary>
        protected void AnswerDialogs(Action<Form> answer)
        {
            this.answer = answer;
        }

        public virtual void Dispose()
        {
            if (setup.MainNode != null)
                setup.MainNode.UnInit(true);
            dialogTimer.Stop();
            form.Dispose();
            server.Stop();
        }

        protected static bool WaitFor(Func<bool> condition, int timeoutMs = 15000)
        {
            DateTime until = DateTime.Now.AddMilliseconds(timeoutMs);
            while (!condition() && DateTime.Now < until)
            {
                Application.DoEvents();
                System.Threading.Thread.Sleep(20);
            }
            return condition();
        }

        protected static T Peek<T>(object target, string name)
        {
            return (T)target.GetType().GetField(name, BindingFlags.Instance | BindingFlags.NonPublic | BindingFlags.Public).GetValue(target);
        }
    }
}
