/*
 * Wraps a raw Win32 handle so that it is closed once, either by Dispose or by the finalizer.
 * Handles marked as files have their buffers flushed before they are closed. After closing, the
 * handle is set to zero, so later calls see it as invalid and skip it.
 */
using System;
using System.Runtime.InteropServices;

namespace GribCmd
{
    class FileHandle : IDisposable
    {
        private IntPtr handle;
        private bool isfile;

        private FileHandle()
            : this(IntPtr.Zero, false)
        {
        }

        public FileHandle(System.IntPtr FileHandle)
            : this(FileHandle, false)
        {
        }

        public FileHandle(System.IntPtr FileHandle, bool IsFile)
        {
            handle = FileHandle;
            isfile = IsFile;
        }
        public void Dispose()
        {
            Dispose(true);
        }    
        /// <summary>
        /// Disposing is true when called from Dispose and false when called from the finalizer.
        /// Only the Dispose path suppresses finalization, because the handle has already been
        /// released.
        /// </summary>
        protected virtual void Dispose(bool Disposing)
        {

            if (IsValid)
            {
                if (isfile)
                    FlushFileBuffers(handle);
                CloseHandle(handle);
                handle = IntPtr.Zero;
            }
            if (Disposing)
                GC.SuppressFinalize(this);
        }
        ~FileHandle()
        {
            Dispose(false);
        }
        [DllImport("kernel32.dll", SetLastError = true)]
        private static extern Boolean CloseHandle(IntPtr hObject);
        [DllImport("kernel32.dll", SetLastError = true)]
        private static extern bool FlushFileBuffers(IntPtr hFile);
        public bool IsValid
        {
            get
            {
                // Zero counts as invalid, and so does any value that is not above zero once cast
                // to int. For example, -1 is never passed to CloseHandle.
                bool ret = (!handle.Equals(IntPtr.Zero));
                if (ret)
                    ret = ((int)handle > 0);
                return ret;
            }
        }

        public IntPtr Handle
        {
            get
            {
                return handle;
            }
        }

    }
}
