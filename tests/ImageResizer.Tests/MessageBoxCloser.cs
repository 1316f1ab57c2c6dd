/*
 * Polls Application.OpenForms every 50 ms on a background thread for a visible form whose type
 * name contains MessageBox and whose caption matches. It then sets that form's DialogResult
 * through Invoke, so the box closes on its own thread. Answers are used in order and the last one
 * repeats; Count tells how many boxes were answered. Dispose stops the loop and waits for the
 * thread.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Threading;
using System.Windows.Forms;

namespace GlobalForms.Tests
{
    /// <summary>
    /// Answers, from a thread of its own, each message box with the given caption that opens while
    /// it runs (Mono shows a message box as a form in Application.OpenForms).
    /// </summary>
    sealed class MessageBoxCloser : IDisposable
    {
        readonly Thread thread;
        volatile bool stop;

        public int Count;

        public MessageBoxCloser(string caption, params DialogResult[] answers)
        {
            // Remembers answered forms so that a box still visible while it closes is not answered
            // twice and Count stays exact.
            var answered = new HashSet<Form>();
            thread = new Thread(() =>
            {
                while (!stop)
                {
                    Thread.Sleep(50);
                    Form box;
                    try
                    {
                        box = Application.OpenForms.Cast<Form>().FirstOrDefault(f => f.Text == caption && f.Visible && !answered.Contains(f) && f.GetType().Name.Contains("MessageBox"));
                    }
                    catch (InvalidOperationException)
                    {
                        continue;
                    }
                    if (box == null)
                    {
                        continue;
                    }
                    answered.Add(box);
                    // With answers {Yes} every box gets Yes; with {Yes, No} the first gets Yes and
                    // every later one No.
                    DialogResult answer = answers[Math.Min(Count++, answers.Length - 1)];
                    box.Invoke((MethodInvoker)(() => box.DialogResult = answer));
                }
            });
            thread.IsBackground = true;
            thread.Start();
        }

        public void Dispose()
        {
            stop = true;
            thread.Join();
        }
    }
}
