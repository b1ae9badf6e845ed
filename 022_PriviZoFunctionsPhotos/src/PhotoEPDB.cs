/*
 * Part of the photo database class. It holds a static single instance, a SQLite connection,
 * database paths on the phone and the PC, a phone photo path prefix and a commit counter. The
 * first-load flag is static and is reached through synchronized accessors.
 */
namespace PriviZo.Functions.Photos
{
    using PriviZo;
    using System;
    using System.Data.SQLite;
    using System.Diagnostics.CodeAnalysis;
    using System.Resources;
    using System.Runtime.CompilerServices;

    public partial class PhotoEPDB : IDisposable
    {
        private static PhotoEPDB m_Instance;
        public static int mIndexOfNotCreateEvent;
        private SQLiteConnection m_connDatabase;
        private string mStrDbOnPhone;
        private string mStrDbOnPC;
        private string mPhoneiPhotoPathPrefix;
        private int _commitByCount;
        private static bool isFirstLoadDB;

        public bool IsFirstLoadDB
        {
            // MethodImplOptions.Synchronized makes each accessor call hold the instance's lock
            // while it reads or writes the static flag.
            [MethodImpl(MethodImplOptions.Synchronized)]
            get
            {
                return isFirstLoadDB;
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                isFirstLoadDB = value;
            }
        }

        /// <summary>
        /// Forwards to InternalDispose with true. In the usual dispose pattern, true marks an
        /// explicit call rather than a finalizer.
        /// </summary>
        public void Dispose()
        {
            this.InternalDispose(true);
        }
    }
}
