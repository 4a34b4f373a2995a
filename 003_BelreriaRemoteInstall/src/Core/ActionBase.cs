/*
 * Provides the shared base for remote actions: default names and type, a progress event, no-op
 * cancel, pause and resume, and a builder for a WMI scope on the target computer. A derived action
 * overrides Execute, raises OnReportProgress while it runs, and can call GetWMIScope to reach
 * root\cimv2 with the given credentials. Subscriptions made through IActionBase are routed to the
 * ReportProgress event, with duplicates ignored.
 */
namespace Belreria.RemoteInstall.Core
{
    using System;
    using System.Collections.Generic;
    using System.Linq;
    using System.Management;
    using System.ComponentModel;

    [Serializable]
    public abstract class ActionBase: IActionBase
    {
        
         public virtual string Name
        {
            get { return "Base"; }
        }

        public virtual string Description
        {
            get { return "Base"; }
        }

        public virtual ActionType TypeOfAction
        {
            get { return ActionType.None; }
        }

        /// <summary>
        /// The handlers are kept out of serialization, so a deserialized action starts with no
        /// subscribers.
        /// </summary>
        [field: NonSerialized]
        public event EventHandler<ProgressReportEventArgs> ReportProgress;


        public virtual bool HasEditor
        {
            get { return true; }
        }



        public virtual string JobActionText
        {
            get { return "Action Base"; }
        }

        public virtual void OnReportProgress(ProgressReportEventArgs e)
        {
            // Copying the delegate to a local before the null check means a handler removed on
            // another thread cannot leave a null to be invoked.
            EventHandler<ProgressReportEventArgs> handler = ReportProgress;
            if (handler != null)
                handler(this, e);
        }

        event EventHandler<ProgressReportEventArgs> IActionBase.ReportProgress
        {
            
            add
            {
                // Each handler must be an instance method of a ProjectJob: a handler on another
                // type fails the cast, and a static one has a null Target, so job.Computer throws.
                ProjectJob job = (ProjectJob)value.Target;
                Console.WriteLine("Subscribing " + job.Computer.NameOrIP);
                // A delegate already in the invocation list is not added again, so subscribing the
                // same job twice still gives one report per call.
                if (ReportProgress == null || (!ReportProgress.GetInvocationList().Contains(value)))
                {
                    ReportProgress += value;
                }
            }

            remove
            {
                ProjectJob job = (ProjectJob)value.Target;
                Console.WriteLine("UnSubscribing " + job.Computer.NameOrIP);
                 
                ReportProgress -= value;
            }
        }

        /// <summary>
        /// Derived actions must override this, because calling the base always throws.
        /// </summary>
        public virtual ActionResult Execute(Computer computer, CredentialsSet credentials,ProjectJob job)
        {
            throw new NotImplementedException("The execute method must be implemented by a derived class.");
        }

        public virtual void Cancel()
        { 

        }

        public virtual void Pause()
        {

        }

        public virtual void Resume()
        {


        }


        #region Methods

        public ManagementScope GetWMIScope(Computer computer, CredentialsSet credentials)
        {
            ManagementScope scope;
            ConnectionOptions options = new ConnectionOptions(); 
            // A remote computer gets the connection options; the local one connects with none,
            // because WMI refuses credentials on a local connection.
            if (!computer.NameOrIP.Equals("localhost") && !computer.NameOrIP.Equals("127.0.0.1"))
            {
                // Credentials are passed unless the logged-on user is chosen and both user name
                // and password are empty; in that case the connection runs under the caller's own
                // identity.
                if (credentials.UseLoggedOn == false || (!string.IsNullOrEmpty(credentials.UserName) || !string.IsNullOrEmpty(credentials.Password)))
                {
                    options.Username = credentials.UserName;
                    options.Password = credentials.Password;
                }
                options.Impersonation = ImpersonationLevel.Impersonate;
                options.Authentication = AuthenticationLevel.PacketPrivacy;
                // Connections that take longer than ten seconds time out.
                options.Timeout = new TimeSpan(0, 0, 0, 10);
                options.EnablePrivileges = true;
            }
            // For localhost this yields \\localhost\root\cimv2 with default options.
            scope = new ManagementScope(@"\\" + computer.NameOrIP + @"\root\cimv2", options);
            return scope;
        }

        #endregion
        
    }
}
