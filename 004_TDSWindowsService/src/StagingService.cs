/*
 * Windows service that, on a System.Timers.Timer, runs InsertDataFromExlCSV.InsertData and then
 * InsertDataInSFT.UploadData, one run at a time. The interval is read in minutes from a config
 * file, once, in the constructor. Each tick disables the timer while the job runs and re-enables
 * it in finally, so the next run starts a full interval after the last one ends. An Interlocked
 * flag drops any tick that arrives mid-run, and OnStart, OnStop and the re-enable share one lock
 * so a run ending after OnStop does not restart the timer.
 */
using System;
using System.ServiceProcess;
using System.Xml;
using System.IO;
using Newtonsoft.Json;
using System.Timers;

namespace TDS_WindowsService
{
    public partial class StagingService : ServiceBase
    {
        private Timer timer1 = null;
        /// <summary>
        /// 0 when idle and 1 while a run is active; switched with Interlocked because Elapsed fires
        /// on thread-pool threads.
        /// </summary>
        private int _isRunning = 0;
        private readonly object _timerLock = new object();
        /// <summary>
        /// Set by OnStop and checked under _timerLock in the tick's finally before the timer is
        /// turned back on.
        /// </summary>
        private bool _stopped = false;
        string ServiceOption = string.Empty;
        public StagingService()
        {
            InitializeComponent();
            timer1 = new System.Timers.Timer();
            double timeInterval = GetTimePeriod();
            // TimePeriod counts minutes at 60000 ms each, so a value of 5 gives 300000 ms; with no
            // config file or node, the default of 1 gives one minute.
            timer1.Interval = 60000 * timeInterval;
            timer1.Elapsed += new System.Timers.ElapsedEventHandler(this.timer1_Tick);
        }

        protected override void OnStart(string[] args)
        {
            UtilityFunction.WriteErrorLog("Service : On Start Called");
            lock (_timerLock)
            {
                _stopped = false;
                timer1.Enabled = true;
            }
            UtilityFunction.WriteErrorLog(string.Format("OnStart Timer Enabled: {0}", timer1.Enabled));
        }

        public void timer1_Tick(object sender, ElapsedEventArgs e)
        {
            UtilityFunction.WriteErrorLog("Call timer tick");
            // CompareExchange sets the flag to 1 only if it was 0 and returns the old value, so a
            // result of 1 means another run owns the job and this tick only logs.
            if (System.Threading.Interlocked.CompareExchange(ref _isRunning, 1, 0) == 1)
            {
                UtilityFunction.WriteErrorLog("timer tick running");
            }
            else
            {
                _isRunning = 1;
                UtilityFunction.WriteErrorLog(string.Format("timer1_Tick Timer Enabled: {0}", timer1.Enabled));

                // Stops further Elapsed events while the job runs, so a long run cannot pile up
                // queued ticks.
                timer1.Enabled = false;
                UtilityFunction.WriteErrorLog("Service : timer stop");
                UtilityFunction.WriteErrorLog(string.Format("timer1_Tick Timer Enabled: {0}", timer1.Enabled));

                InsertDataInSFT objSf = new InsertDataInSFT();
                InsertDataFromExlCSV objExl = new InsertDataFromExlCSV();
                try
                {
                    // Import runs before upload; if it throws, the upload is skipped for this tick
                    // and the message is logged, along with the inner exception's message when
                    // there is one.
                    objExl.InsertData();
                    objSf.UploadData();
                }
                catch (Exception ex)
                {
                    UtilityFunction.WriteErrorLog("Service Error : " + ex.Message);
                    if (ex.InnerException != null)
                        UtilityFunction.WriteErrorLog("Service Error : " + ex.InnerException.Message);
                }
                finally
                {
                    // Cleared before the timer is re-enabled so the next tick can claim the run.
                    _isRunning = 0;
                    UtilityFunction.WriteErrorLog("Service : timer start after complete");
                    lock (_timerLock)
                    {
                        // A run that ends after OnStop leaves the timer off.
                        if (!_stopped)
                            timer1.Enabled = true;
                    }
                    UtilityFunction.WriteErrorLog(string.Format("timer1_Tick finally Timer Enabled: {0}", timer1.Enabled));
                }
            }
        }

        private double GetTimePeriod()
        {
            double timeInterval = 1;
            if (File.Exists(AppDomain.CurrentDomain.BaseDirectory + "/Config/ConfigFile.xml"))
            {
                XmlDocument xdoc = new XmlDocument();

                xdoc.Load(AppDomain.CurrentDomain.BaseDirectory + "/Config/ConfigFile.xml");
                XmlNode xnode = xdoc.SelectSingleNode("ServerConfig/TimePeriod");

                if (xnode != null)
                {
                    timeInterval = Convert.ToDouble(xnode.InnerText);
                }
            }
            return timeInterval;
        }

        protected override void OnStop()
        {
            UtilityFunction.WriteErrorLog("Windows Service Stopped");
            lock (_timerLock)
            {
                _stopped = true;
                timer1.Enabled = false;
            }
        }

        public void OnDebug()
        {
            // Starts the timer without the service manager; passing null is harmless because
            // OnStart does not read args.
            OnStart(null);
        }
    }
}
