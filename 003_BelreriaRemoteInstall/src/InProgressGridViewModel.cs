/*
 * Holds the live state of one row in a job progress grid: the target, status, current action,
 * progress text and completion and error flags. Each setter stores the value and then raises
 * PropertyChanged with that property's name, so a bound grid refreshes only that cell. The event
 * is raised on every assignment, even when the new value equals the old one.
 */
using System;
using System.ComponentModel;

namespace Belreria.RemoteInstall
{
    public class InProgressGridViewModel : INotifyPropertyChanged
    {
        private Guid id;

        public Guid Id
        {
            get { return id; }
            set { id = value; NotifyPropertyChanged("Id"); }
        }

        private string target;

        public string Target
        {
            get { return target; }
            set { target = value; NotifyPropertyChanged("Target"); }
        }

        private string status;

        public string Status
        {
            get { return status; }
            set { status = value; NotifyPropertyChanged("Status"); }
        }

        private string action;

        public string Action
        {
            get { return action; }
            set { action = value; NotifyPropertyChanged("Action"); }
        }

        private string progress;

        public string Progress
        {
            get { return progress; }
            set { progress = value; NotifyPropertyChanged("Progress"); }
        }

        private bool isComplete;

        public bool IsComplete
        {
            get { return isComplete; }
            set { isComplete = value; NotifyPropertyChanged("IsComplete"); }
        }

        private bool hasError;

        public bool HasError
        {
            get { return hasError; }
            set { hasError = value; NotifyPropertyChanged("HasError"); }
        }

        /// <summary>
        /// The field target marks the event's backing delegate field as NonSerialized, so if a row
        /// is ever binary-serialized its subscribers are not carried along with it.
        /// </summary>
        [field: NonSerialized]
        public event PropertyChangedEventHandler PropertyChanged;

        /// <summary>
        /// Does nothing when no handler is attached.
        /// </summary>
        private void NotifyPropertyChanged(string name)
        {
            if (this.PropertyChanged != null)
            {
                this.PropertyChanged(this, new PropertyChangedEventArgs(name));
            }
        }
    }

}
