/*
 * Captures every connected screen into its own PNG file in the user's temp folder and returns the
 * paths of the written files, one per screen in Screen.AllScreens order.
 */
using AddIns.Util;
using System;
using System.Collections.Generic;
using System.Drawing.Imaging;
using System.IO;
using System.Windows.Forms;

namespace AddIns
{
    public static class ErrorHandler
    {
        public static List<string> SaveScreenShots()
        {
            var result = new List<string>();
            var index = 1;
            foreach (var screen in Screen.AllScreens)
            {
                using (var bitmap = new System.Drawing.Bitmap(screen.Bounds.Width, screen.Bounds.Height, System.Drawing.Imaging.PixelFormat.Format32bppArgb))
                {
                    using (var graphics = System.Drawing.Graphics.FromImage(bitmap))
                    {
                        // Numbered from 1 in screen order, so two monitors give Screenshot1.png
                        // and Screenshot2.png, and each call overwrites the files from the
                        // previous call.
                        var filename = $"Screenshot{index}.png";
                        var file = Path.GetTempPath() + @"\" + filename;
                        // Copies from the screen's position on the virtual desktop to the bitmap's
                        // origin, so a monitor placed left of the primary one is still captured
                        // into the bitmap's top-left corner.
                        graphics.CopyFromScreen(screen.Bounds.X, screen.Bounds.Y, 0, 0, screen.Bounds.Size, System.Drawing.CopyPixelOperation.SourceCopy);
                        bitmap.Save(file, ImageFormat.Png);
                        result.Add(file);
                    }
                }
                index = index + 1;
            }
            return result;
        }
        public static void LogException(Exception ex)
        {
        }
        public static void LogException(Exception ex, bool showMessage)
        {
        
        }
    }
}
