/*
 * Checks that SDK.CapturePhoto returns the bytes of the file named by CAPTURE_PHOTO_FILE, and
 * returns null when that file is missing.
 */
using System;
using System.IO;
using Capture.SDK;
using Xunit;

public class CapturePhotoTests
{
    [Fact]
    public void CapturePhotoReturnsTheCameraPhotoOrNullWhenNothingWasCaptured()
    {
        string photo = Path.GetTempFileName();
        File.WriteAllBytes(photo, new byte[] { 1, 2, 3 });
        try
        {
            // The launcher reads this variable on every call, so it must be set before capturing.
            Environment.SetEnvironmentVariable("CAPTURE_PHOTO_FILE", photo);
            CaptureResult result = SDK.CapturePhoto(SDK.CaptureMode.Sony, "F100", "front", false);
            Assert.Equal(new byte[] { 1, 2, 3 }, result.Image);
            Assert.Equal(1, result.TotalAttempts);
            Assert.Equal("sony", result.Source);

            // With no file at this path the launcher returns null.
            Environment.SetEnvironmentVariable("CAPTURE_PHOTO_FILE", photo + ".missing");
            Assert.Null(SDK.CapturePhoto(SDK.CaptureMode.Canon, "F100", "side", false));
            Assert.Throws<NullReferenceException>(() => SDK.CapturePhoto(SDK.CaptureMode.Canon, "F100", null, false));
        }
        finally
        {
            // Clearing the variable stops later tests in this process from reading this photo.
            Environment.SetEnvironmentVariable("CAPTURE_PHOTO_FILE", null);
            File.Delete(photo);
        }
    }
}
