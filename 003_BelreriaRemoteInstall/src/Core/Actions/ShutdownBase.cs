using System;
using System.Management;

namespace Belreria.RemoteInstall.Core.Actions
{
    /// <summary>
    /// An abstract base class for shutdown actions.
    /// </summary>
    [Serializable]
    public abstract class ShutdownBase : ActionBase
    {
        #region Properties
        public override bool HasEditor
        {
            get
            {
                return false;
            }
        }
        #endregion

        #region Enums
        /// <summary>
        /// Values are Win32Shutdown flag bits and combine: ForcedLogOff (4) added to Reboot (2)
        /// gives ForcedReboot (6), and added to PowerOff (8) gives ForcedPowerOff (12).
        /// </summary>
        public enum ShutdownFlagType
        {
            //
            // Summary:
            //     Logs off all users on the computer.
            LogOff = 0,
            //
            // Summary:
            //     Shuts down the computer system.
            ShutDown = 1,
            //
            // Summary:
            //     Shuts down and then restarts the computer.
            Reboot = 2,
            //
            // Summary:
            //     Forces processes to terminate. When this flag is set, the system does not send
            //     the WM_QUERYENDSESSION and WM_ENDSESSION messages. This means that applications
            //     are not notified that the system is shutting down. Applications might lose data.
            //     Use this flag only in an emergency situation.
            ForcedLogOff = 4,
            //
            // Summary:
            //     This flag is equivalent to ShutDown + ForcedLogOff.
            ForcedShutdown = 5,
            //
            // Summary:
            //     This flag is equivalent to Reboot + ForcedLogOff.
            ForcedReboot = 6,
            //
            // Summary:
            //     Powers off the computer system after shutting down.
            PowerOff = 8,
            //
            // Summary:
            //     This flag is equivalent to PowerOff + ForcedLogOff.
            ForcedPowerOff = 12,
        }
        #endregion

        #region Classes
        public class ShutdownResult
        {
            public int ReturnCode { get; set; }
            public string Message { get; set; }
            public ShutdownResult()
            {
                Message = "";
                ReturnCode = -1;
            }
        }
        #endregion

        #region Methods
        /// <summary>
        /// Connects to the computer's WMI scope and calls Win32Shutdown with the given flag on
        /// every Win32_OperatingSystem instance. ReturnCode stays -1 until a call is made, holds
        /// the COM error code if the connection fails, and holds the WMI ReturnValue otherwise,
        /// where 0 means the request was sent.
        /// </summary>
        public ShutdownResult PerformShutdown(ShutdownFlagType flagType, 
            Computer computer, CredentialsSet credentials)
        {
            ShutdownResult result = new ShutdownResult();
            ManagementScope scope = GetWMIScope(computer, credentials);

            // Shutdown, reboot and power-off need the shutdown privilege enabled on the
            // connection, so this must be set before Connect.
            scope.Options.EnablePrivileges = true;
            try
            {
                scope.Connect();
            }
            catch (System.Runtime.InteropServices.COMException ex)
            {
                result.ReturnCode = ex.ErrorCode;
                result.Message = "Connection to WMI failed: " + ex.Message;
                return result;
            }
            //Win32_ManagementClass
            ManagementClass managementClass = new ManagementClass(scope,
                new ManagementPath("Win32_OperatingSystem"),
                null);


            //GetMethodParameters
            ManagementBaseObject inParams = managementClass.Methods["Win32Shutdown"].InParameters;
            
            //SetMethodParameters
            inParams["Flags"] = (int)flagType; //0 LogOff, 1 Shutdown, 2 Reboot

            // Only the result of the last instance is kept; if GetInstances returns nothing,
            // results stays null and reading ReturnValue throws.
            ManagementBaseObject results = null;

            //GetInstances
            foreach (ManagementObject instance in managementClass.GetInstances())
            {
                //InvokeMethod
                results = instance.InvokeMethod("win32shutdown", inParams, null);
            }

            // A nonzero value is passed through unchanged, so callers can tell one failure code
            // from another.
            int returnValue = (Convert.ToInt32(results.Properties["ReturnValue"].Value));

            if (returnValue == 0)
            {
                result.ReturnCode = returnValue;
                // SplitWords turns the enum name into separate words, so ForcedReboot reads as a
                // forced reboot request.
                result.Message = "Successfully sent a " + Common.SplitWords((flagType).ToString()) + " request.";
            }
            else
            {
                result.ReturnCode = returnValue;
                result.Message = "Error sending a " + Common.SplitWords((flagType).ToString()) + " request.";
            }
            return result;
        }
        #endregion
    }
}
