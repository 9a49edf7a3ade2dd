/*
 * Holds a lazily created singleton for the regular save timer. The timer logic lives in
 * AutoSaveServiceBase: Start builds a repeating System.Timers.Timer whose Elapsed handler calls
 * FileManager.SaveDocuments.
 */
using System;
using Inventor;

namespace GarvaVel
{
    public class AutoSaveService : AutoSaveServiceBase
    {
        private static AutoSaveService instance;

        public AutoSaveService()
        {
        }

        /// <summary>
        /// The first call creates the instance and later calls return it.
        /// </summary>
        public static AutoSaveService GetInstance()
        {
            if (instance == null)
            {
                instance = new AutoSaveService();
            }

            return instance;
        }
    }

    public abstract class AutoSaveServiceBase
    {
        private System.Timers.Timer _timer;
        private FileManager _fileManager;
        private string _contentToSave;

        public System.Timers.Timer Timer
        {
            get { return _timer; }
        }

        /// <summary>
        /// With no SynchronizingObject set, Elapsed runs on a thread-pool thread rather than the UI
        /// thread.
        /// </summary>
        public void OnTimedEvent(Object source, System.Timers.ElapsedEventArgs e)
        {
            _fileManager.SaveDocuments();
        }

        private void ConfigureTimer(double interval, FileManager fileManager)
        {
            _fileManager = fileManager;
            //Si ya existe el timer previamente, se debe destruir
            if (_timer != null)
            {
                // The old timer is stopped first so two timers never fire for the same service.
                Stop();
            }
            // Create a timer with the given interval.
            _timer = new System.Timers.Timer(interval);
            // Hook up the Elapsed event for the timer. 
            _timer.Elapsed += OnTimedEvent;
            // With AutoReset on, saves repeat every interval until Stop is called.
            _timer.AutoReset = true;
        }

        public void Start(double interval, FileManager fileManager)
        {
            ConfigureTimer(interval, fileManager);
            _timer.Start();
        }

        public void Stop()
        {
            _timer.Stop();
            _timer.Dispose();
        }
    }
}
