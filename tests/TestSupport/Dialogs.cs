using System;
using System.Collections.Generic;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;

namespace TestSupport
{
    /// <summary>Answers the modal forms an action opens, so that no test waits on a person.</summary>
    public static class Dialogs
    {
        /// <summary>
        /// Runs the action on this thread. Each modal form it opens is read (caption, message and the
        /// text of its controls), then handed to the next step, which may fill and click it; a form the
        /// step leaves open is closed. Returns what each form said, in the order they opened.
        /// </summary>
        public static List<string> Answer(Action action, params Action<Form>[] steps) => Run(texts => action(), steps);

        /// <summary>
        /// Runs start, then pumps this thread's messages, as the host's main loop does, until the given
        /// number of modal forms have opened and closed (each answered as by Answer) or the seconds have passed.
        /// </summary>
        public static List<string> Pump(int forms, int seconds, Action start = null, params Action<Form>[] steps) => Run(texts =>
        {
            start?.Invoke();
            var end = DateTime.Now.AddSeconds(seconds);
            while (DateTime.Now < end && (texts.Count < forms || Application.OpenForms.Cast<Form>().Any(f => f.Modal && f.Visible)))
            {
                Application.DoEvents();
                System.Threading.Thread.Sleep(20);
            }
        }, steps);

        private static List<string> Run(Action<List<string>> action, Action<Form>[] steps)
        {
            var texts = new List<string>();
            var seen = new HashSet<Form>(Application.OpenForms.Cast<Form>());
            var next = 0;
            using (var timer = new Timer { Interval = 50 })
            {
                timer.Tick += (s, e) =>
                {
                    var form = Application.OpenForms.Cast<Form>().LastOrDefault(f => f.Modal && f.Visible && !seen.Contains(f));
                    if (form == null) return;
                    seen.Add(form);
                    texts.Add(TextOf(form));
                    var step = next < steps.Length ? steps[next++] : null;
                    // Run outside the tick, so that a form the step opens is answered in its turn.
                    form.BeginInvoke((Action)(() =>
                    {
                        step?.Invoke(form);
                        if (!form.IsDisposed && form.Visible) form.Close();
                    }));
                };
                timer.Start();
                action(texts);
            }
            return texts;
        }

        private static string TextOf(Control control)
        {
            var message = control.GetType().GetField("msgbox_text", BindingFlags.NonPublic | BindingFlags.Instance)?.GetValue(control) as string;
            return string.Join("\n", new[] { control.Text, message }.Concat(control.Controls.Cast<Control>().Select(TextOf))
                                                                 .Where(t => !string.IsNullOrEmpty(t)));
        }

        /// <summary>Clicks the button of the form whose text holds the given words.</summary>
        public static void Press(Control form, string text) => Buttons(form).First(b => b.Text.Contains(text)).PerformClick();

        private static IEnumerable<Button> Buttons(Control control) =>
            control.Controls.OfType<Button>().Concat(control.Controls.Cast<Control>().SelectMany(Buttons));

        /// <summary>The control of the form with that name.</summary>
        public static T Find<T>(Form form, string name) where T : Control => (T)form.Controls.Find(name, true).Single();
    }
}
