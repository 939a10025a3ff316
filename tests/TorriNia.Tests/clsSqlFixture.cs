// The SQL Server stand-in of MSITelsaCoDBMng.Tests with the NorvivexCo catalog made from 037's schema script;
// answers the message boxes the windows open.
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;

[assembly: Xunit.CollectionBehavior(DisableTestParallelization = true)]

namespace TorriNia.Tests
{
    /// <summary>
    /// Binds the base fixture's SQL helpers to the one catalog NorvivexCo, so tests pass only the
    /// statement.
    /// </summary>
    public class clsSqlFixture : MSITelsaCoDBMng.Tests.clsSqlServerFixture
    {
        public readonly string Connect;

        public clsSqlFixture()
        {
            // The catalog is made before its connection string is taken, and Connect then stays
            // fixed.
            CreateCatalog("NorvivexCo");
            Connect = ConnectionString("NorvivexCo");
        }

        public int Execute(string strSql) { return Execute(Connect, strSql); }

        public object Scalar(string strSql) { return Scalar(Connect, strSql); }
    }

    /// <summary>Answers the message boxes the code opens with the given answers in turn (OK once they run out), and keeps their texts.</summary>
    public class clsAnswerer : IDisposable
    {
        /// <summary>
        /// One entry per answered box: its private string fields joined by spaces, then its
        /// caption.
        /// </summary>
        public readonly List<string> m_listTexts = new List<string>();
        readonly Queue<DialogResult> m_Answers;
        /// <summary>
        /// A Windows Forms timer ticks through the message loop, which a modal box keeps pumping
        /// while it is open.
        /// </summary>
        readonly System.Windows.Forms.Timer m_Timer = new System.Windows.Forms.Timer { Interval = 100 };

        public clsAnswerer(params DialogResult[] arrAnswers)
        {
            m_Answers = new Queue<DialogResult>(arrAnswers);
            m_Timer.Tick += (s, e) =>
            {
                // The forms are copied first, so closing boxes cannot change the collection being
                // walked.
                foreach (Form f in Application.OpenForms.Cast<Form>().ToList())
                    if (f.Modal && f.GetType().DeclaringType == typeof(MessageBox))
                    {
                        m_listTexts.Add(string.Join(" ", f.GetType().GetFields(System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Instance)
                            .Where(fi => fi.FieldType == typeof(string)).Select(fi => fi.GetValue(f))) + " " + f.Text);
                        f.DialogResult = m_Answers.Count > 0 ? m_Answers.Dequeue() : DialogResult.OK;
                    }
            };
            // The timer starts at once, so the answerer must exist before the code that opens a
            // box; disposing it ends the answering.
            m_Timer.Start();
        }

        public void Dispose() { m_Timer.Dispose(); }
    }

    static class clsReflect
    {
        public static T Field<T>(object o, string strName)
        {
            // Only the object's runtime type is searched; GetField gives null for an unknown name,
            // which ends in a NullReferenceException.
            return (T)o.GetType().GetField(strName, System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Public | System.Reflection.BindingFlags.Instance).GetValue(o);
        }

        public static void Call(object o, string strName, params object[] args)
        {
            // The method lookup works the same way; an overloaded name makes GetMethod throw
            // AmbiguousMatchException.
            o.GetType().GetMethod(strName, System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Public | System.Reflection.BindingFlags.Instance).Invoke(o, args);
        }
    }
}
