/*
 * Turns a photo request into a call to ExternalLauncher.LaunchFromSDK and repackages the returned
 * PhotoQuality as a CaptureResult. The view string is reduced to a number and the capture mode is
 * passed as its lowercase name. Any exception is traced before being rethrown.
 */
using System;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using Launcher;
using Capture.Interfaces;
using System.Diagnostics;

namespace Capture.SDK
{
    public class SDK
    {
        #region Enums

        public enum CaptureMode
        {
            FileClip,
            Sony,
            Canon,
            Axis
        }
        
        #endregion

        public static CaptureResult CapturePhoto(CaptureMode mode, string id, string view, bool administrator)
        {
            try
            {
                int viewNum = 0;
                // The match ignores case, so "front" gives 1, while every other value, including
                // an empty string, gives 2. A null view throws here and goes through the
                // trace-and-rethrow path.
                if (view.ToUpper() == "FRONT")
                {
                    viewNum = 1;
                }
                else
                {
                    viewNum = 2;
                }
                // The mode is passed by name, so Canon becomes "canon".
                PhotoQuality photoQuality = ExternalLauncher.LaunchFromSDK(mode.ToString().ToLower(), id, "NAMES", viewNum, administrator);

                if (photoQuality != null)
                {
                    return new CaptureResult()
                    {
                        Image = photoQuality.PhotoByteArray,
                        TotalAttempts = photoQuality.TotalAttempts,
                        NistQuality = photoQuality.NistQuality,
                        Source = photoQuality.Source
                    };
                }
                else
                {
                    // When the launcher returns null, the caller gets null rather than an
                    // exception.
                    return null;
                }    
            }
            catch (Exception e)
            {
                Trace.TraceError("Capture SDK: " + e.ToString());
                // A bare throw keeps the original stack trace.
                throw;
            }
            
        }

        private static byte[] imageToByteArray(Image imageIn)
        {
            using(var ms = new MemoryStream())
            {
                // Encodes the image as JPEG into the memory stream. The caller still owns the
                // Image.
                imageIn.Save(ms,ImageFormat.Jpeg);
                return ms.ToArray();
            }
        }
    }

    public class CaptureResult
    {
        public byte[] Image { get; set; }
        public int TotalAttempts { get; set; }
        public Boolean NistQuality { get; set; }
        public string Source { get; set; }
    }
}
