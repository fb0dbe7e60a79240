/*
 * Gives tests reflection access to the forms' non-public instance fields and methods, closes the
 * message boxes those forms show, and resets the settings file. Tests run one at a time because
 * they share that file, the thread cultures, the default web proxy and the open forms.
 */
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Threading;
using System.Windows.Forms;

[assembly: Xunit.CollectionBehavior(DisableTestParallelization = true)]

namespace PocketXChange.Tests
{
    // Reaches the forms' private controls and handlers, and answers the message boxes they show.
    static class Ui
    {
        const BindingFlags Private = BindingFlags.NonPublic | BindingFlags.Instance;

        public static T Get<T>(object owner, string name)
        {
            // A wrong name makes GetField return null, which fails here with a
            // NullReferenceException.
            return (T)owner.GetType().GetField(name, Private).GetValue(owner);
        }

        public static void Call(object owner, string name, params object[] args)
        {
            owner.GetType().GetMethod(name, Private).Invoke(owner, args);
        }

        public static void Click(object owner, string control)
        {
            Get<Button>(owner, control).PerformClick();
        }

        // Runs the action, closing each message box it shows; returns their texts.
        public static List<string> Answering(Action action)
        {
            List<string> texts = new List<string>();
            // The Windows Forms timer ticks on this thread, so a modal box's own message loop
            // handles its ticks. Disposing the timer at the end stops any further ticks.
            using (System.Windows.Forms.Timer timer = new System.Windows.Forms.Timer())
            {
                timer.Interval = 50;
                timer.Tick += delegate
                {
                    // ToList takes a copy first, because closing a box changes OpenForms.
                    foreach (Form box in Application.OpenForms.Cast<Form>().Where(f => f.GetType().Name == "MessageBoxForm").ToList())
                    {
                        texts.Add((string)box.GetType().GetField("msgbox_text", Private).GetValue(box));
                        box.Close();
                    }
                };
                timer.Start();
                action();
            }
            return texts;
        }

        // A fresh settings file, with the given rates stored as an update would leave them.
        public static void StoreRates(params string[] codesAndRates)
        {
            Thread.CurrentThread.CurrentCulture = Thread.CurrentThread.CurrentUICulture = CultureInfo.InvariantCulture;
            File.Delete(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "PocketXChange.xml"));
            if (codesAndRates.Length == 0) return;
            // Even positions become codes and odd positions rates, so GBP, 4, EUR, 3.5 gives the
            // rows {GBP, 4} and {EUR, 3.5}. An odd count writes past the table and throws.
            string[,] table = new string[codesAndRates.Length / 2, 2];
            for (int i = 0; i < codesAndRates.Length; i++) table[i / 2, i % 2] = codesAndRates[i];
            AppSettings settings = new AppSettings();
            settings.saveCurrencyTable(table);
            settings.saveLastUpdatedDate(DateTime.Now.ToString());
        }
    }
}
