/*
 * Holds a SQLiteDatabase and raises PropertyChanged for ISQLiteDatabase only when it is set to
 * null. Assigning a live database is silent, and so is writing the public backing field directly.
 */
using System.ComponentModel;
using Android.Database.Sqlite;
using System.Runtime.CompilerServices;

namespace CommonFunction
{
    public class DatabaseLockers : INotifyPropertyChanged
    {
        public SQLiteDatabase _ISQLiteDatabase;
        public SQLiteDatabase ISQLiteDatabase
        {
            get
            {
                return _ISQLiteDatabase;
            }
            set
            {
                _ISQLiteDatabase = value;
                // For example, assigning a database raises no event, while assigning null raises
                // one.
                if (_ISQLiteDatabase is null)
                {
                    OnPropertyChanged("ISQLiteDatabase");
                }
            }
        }
        public event PropertyChangedEventHandler PropertyChanged;

        /// <summary>
        /// CallerMemberName fills in the caller's name when no name is passed, but the setter
        /// passes the name explicitly.
        /// </summary>
        protected void OnPropertyChanged([CallerMemberName] string MyPropertyName = "")
        {
            this.PropertyChanged?.Invoke(this, new PropertyChangedEventArgs(MyPropertyName));
        }
    }
}
