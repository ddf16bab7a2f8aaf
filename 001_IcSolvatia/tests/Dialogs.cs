using System;
using System.Collections.Generic;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;

[assembly: Xunit.CollectionBehavior(DisableTestParallelization = true)]

namespace IcSolvatia.Tests
{
    /// <summary>
    /// Answers the modal windows the program opens while a test runs, as a user would: each one
    /// is handed to Answer (default: closed) and its text is kept.
    /// </summary>
    internal sealed class Dialogs : IDisposable
    {
        public readonly List<string> Texts = new List<string>();
        public Action<Form> Answer = form => form.Close();
        private readonly HashSet<Form> m_Seen = new HashSet<Form>();

        public Dialogs()
        {
            Application.Idle += OnIdle;
        }

        public string All => string.Join("\n", Texts);

        private void OnIdle(object sender, EventArgs e)
        {
            foreach (Form form in Application.OpenForms.Cast<Form>().Where(f => f.Visible && f.Modal && m_Seen.Add(f)).ToList())
            {
                // A message box draws its text itself: read it from the box's own field.
                FieldInfo field = form.GetType().GetField("msgbox_text", BindingFlags.Instance | BindingFlags.NonPublic);
                Texts.Add(form.GetType().Name + " " + form.Text + ": " + (field != null ? field.GetValue(form) : string.Empty));
                Answer(form);
            }
        }

        public void Dispose()
        {
            Application.Idle -= OnIdle;
        }
    }
}
