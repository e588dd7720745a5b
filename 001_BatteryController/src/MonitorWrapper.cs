namespace BatteryController
{
    using System.ServiceProcess;
    
    public class MonitorWrapper
    {
        private static string _strMachineName = ".";
        private static string _strMonitorServiceName = "UserService";

        // Application defined service commands 
        // must be between 128 and 255 and cannot already 
        // be in use by another service - see List of Service 
        // Control Codes in MSDN 

        // return codes from called methods 
        public enum MonitorRC 
        { 
            RC_SUCCESS = 0, 
            RC_NOSERVICE = -1, 
            RC_SERVICESTOPPED = -2, 
            RC_SERVICECOMMANDFAIL = -3 
        }

        public enum MonitorCode
        {
            /// <summary>
            /// Custom service control codes must be between 128 and 255.
            /// </summary>
            MON_SETTINGS = 128,
            MON_DEFAULTS = 129,
            MON_STATUS = 130
        }

        public MonitorWrapper() { }

        /// <summary>
        /// Installation is taken from the form's isInstalled flag, so this returns RC_NOSERVICE
        /// until Form1_Load has found the service.
        /// </summary>
        public static MonitorRC MonitorThis(MonitorCode iCode)
        {
            // return codes from called functions are defined in the 
            // MonitorWrapper class 
            using (ServiceController myService = new ServiceController(_strMonitorServiceName, _strMachineName))
            {
                if (!BatteryController.My.MyProject.Forms.Form1.isInstalled)
                {
                    return MonitorRC.RC_NOSERVICE;
                }

                // A custom command is sent only to a running service; any other state returns
                // RC_SERVICESTOPPED.
                if (myService.Status != ServiceControllerStatus.Running)
                {
                    return MonitorRC.RC_SERVICESTOPPED;
                }
                try
                {
                    // ExecuteCommand throws when the service rejects the code; that is reported as
                    // RC_SERVICECOMMANDFAIL.
                    myService.ExecuteCommand((int)iCode);
                    return MonitorRC.RC_SUCCESS;
                }
                catch
                {
                    return MonitorRC.RC_SERVICECOMMANDFAIL;
                }
            }
        }
     }
}
