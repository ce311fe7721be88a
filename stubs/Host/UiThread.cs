// Part of the stand-in for the Visual Studio IDE: the IDE's one UI thread. Every window of a
// process that hosts the IDE stand-in is created and driven on it, as in Visual Studio, since
// Mono's WinForms serves one UI thread.
using System;
using System.Collections.Concurrent;
using System.Threading;

namespace VelmeNex.StrataFrame.Host
{
    public static class UiThread
    {
        private static readonly BlockingCollection<Action> Work = new BlockingCollection<Action>();

        static UiThread()
        {
            Thread ui = new Thread(() => { foreach (Action action in Work.GetConsumingEnumerable()) action(); });
            ui.SetApartmentState(ApartmentState.STA);
            ui.IsBackground = true;
            ui.Start();
        }

        /// <summary>Runs the action on the UI thread and waits for it; its exception is thrown here.</summary>
        public static void Run(Action action)
        {
            Exception failure = null;
            using (ManualResetEventSlim done = new ManualResetEventSlim())
            {
                Work.Add(() => { try { action(); } catch (Exception ex) { failure = ex; } done.Set(); });
                done.Wait();
            }
            if (failure != null) throw new Exception("Failed on the UI thread", failure);
        }
    }
}
