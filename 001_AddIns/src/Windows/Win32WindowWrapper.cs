/*
 * Wraps a raw window handle as an IWin32Window, so WinForms dialogs can take a native window as
 * their owner.
 */
using System;
using System.Windows.Forms;

namespace AddIns.Windows
{
    public class Win32WindowWrapper : IWin32Window
    {
        private IntPtr handleIntPtr;

        public IntPtr Handle
        {
            get { return handleIntPtr; }
        }

        public Win32WindowWrapper(IntPtr handle)
        {
            this.handleIntPtr = handle;
        }
    }
}
