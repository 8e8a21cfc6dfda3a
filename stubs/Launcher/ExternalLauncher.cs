// Stand-in for the capture application's launcher and its cameras (Launcher and
// Capture.Interfaces), which are not to be had here. The "camera" is an image file named by the
// CAPTURE_PHOTO_FILE environment variable: its bytes are the photo; no such file means nothing
// was captured.
using System;
using System.IO;
using Capture.Interfaces;

namespace Launcher
{
    public static class ExternalLauncher
    {
        public const string PhotoFileSetting = "CAPTURE_PHOTO_FILE";

        public static PhotoQuality LaunchFromSDK(string mode, string id, string names, int view, bool administrator)
        {
            string photoFile = Environment.GetEnvironmentVariable(PhotoFileSetting);
            if (string.IsNullOrEmpty(photoFile) || !File.Exists(photoFile))
            {
                return null;
            }
            return new PhotoQuality
            {
                PhotoByteArray = File.ReadAllBytes(photoFile),
                TotalAttempts = 1,
                Source = mode
            };
        }
    }
}

namespace Capture.Interfaces
{
    public class PhotoQuality
    {
        public byte[] PhotoByteArray { get; set; }
        public int TotalAttempts { get; set; }
        public bool NistQuality { get; set; }
        public string Source { get; set; }
    }
}
