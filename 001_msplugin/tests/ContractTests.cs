/*
 * Checks three contracts of msplugin types. ImageDestinationEventArgs stores its extension without
 * the leading dot and, once FilePath or Base64 is set, clears the other and reports a change.
 * ExportLabel, with Enabled set to the string "False", raises no Click until Enabled is set back
 * to "True". HostInfo.ExeSignature gives an empty string for the value 7 cast to its enum.
 */
using System;
using System.Drawing;
using msplugin;
using Xunit;

public class ContractTests
{
    [Fact]
    public void ImageDestinationKeepsOneSourceAndStripsTheDot()
    {
        var e = new clsMsPlugin.ImageDestinationEventArgs(2, 1, true, ".png", "data:x", "", Color.White, false);
        Assert.Equal("png", e.Extension);
        Assert.False(e.HasChanged);
        e.FilePath = "/tmp/a.png";
        Assert.Equal("", e.Base64);
        Assert.True(e.HasChanged);
        e.Base64 = "data:y";
        Assert.Equal("", e.FilePath);
        Assert.Equal("png", new clsMsPlugin.ImageDestinationEventArgs(1, 0, true, "png", "", "", Color.White, false).Extension);
    }

    [Fact]
    public void ExportLabelBlocksClickWhileDisabled()
    {
        var label = new ExportLabel();
        int clicks = 0;
        label.Click += (s, a) => clicks++;
        label.Enabled = "False";
        Assert.Equal(false, label.Enabled);
        // OnClick is not public, so the test finds it by reflection and calls it directly, as a
        // click would.
        label.GetType().GetMethod("OnClick", System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Instance).Invoke(label, new object[] { EventArgs.Empty });
        Assert.Equal(0, clicks);
        label.Enabled = "True";
        label.GetType().GetMethod("OnClick", System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Instance).Invoke(label, new object[] { EventArgs.Empty });
        Assert.Equal(1, clicks);
    }

    [Fact]
    public void ExeSignatureIsEmptyOutsideItsEnum()
    {
        Assert.Equal(string.Empty, HostInfo.ExeSignature((HostInfo.HostAssemblySignature)7));
    }
}
