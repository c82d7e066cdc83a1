/*
 * Exercises Form1 without a message loop. Each test builds a form whose settings resource points
 * at a fresh temp folder, runs Form1_Load by reflection, then calls private timer and control
 * handlers directly and reads private state back through the same helpers. The scan test grows,
 * shrinks and deletes a watched file and checks the flash timer and stored length. The flash test
 * samples the tray icon tick by tick. The last two round-trip settings through Form1_Closing and a
 * second load, and the autostart box through the current user's Run key.
 */
using System;
using System.IO;
using System.Reflection;
using Microsoft.Win32;
using Watching;
using Xunit;

namespace Watching.Tests
{
    /// <summary>
    /// Drives Form1 through its own handlers, as the timers and controls call them. Its settings
    /// table is pointed at a scratch folder; the test run's HOME and MONO_REGISTRY_PATH point the
    /// registry at obj/home (Watching.Tests.csproj).
    /// </summary>
    public class WatchingTests
    {
        private const string RunKey = @"Software\Microsoft\Windows\CurrentVersion\Run";

        /// <summary>
        /// Gives each test its own folder, named by a GUID in "N" form (32 hex digits), so
        /// Config.xml and scratch files never collide between tests.
        /// </summary>
        private static string TempDir()
        {
            string dir = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"));
            Directory.CreateDirectory(dir);
            return dir;
        }

        /// <summary>
        /// Looks for a private instance field first and falls back to a property getter for members
        /// not stored as fields; a name matching neither throws a NullReferenceException from
        /// GetProperty's null result.
        /// </summary>
        private static object Member(Form1 form, string name)
        {
            var flags = BindingFlags.NonPublic | BindingFlags.Instance;
            var field = typeof(Form1).GetField(name, flags);
            if (field != null) return field.GetValue(form);
            return typeof(Form1).GetProperty(name, flags).GetValue(form);
        }

        private static System.Windows.Forms.Control Control(Form1 form, string name)
        {
            return (System.Windows.Forms.Control)Member(form, name);
        }

        /// <summary>
        /// Invokes a private handler with the form as sender and EventArgs.Empty, matching the
        /// two-argument signature that timers and controls use.
        /// </summary>
        private static void Call(Form1 form, string name)
        {
            typeof(Form1).GetMethod(name, BindingFlags.NonPublic | BindingFlags.Instance)
                .Invoke(form, new object[] { form, EventArgs.Empty });
        }

        /// <summary>A new Form1 whose Config.xml lives in dir (in place of its exe folder), loaded.</summary>
        private static Form1 LoadedForm(string dir)
        {
            var form = new Form1();
            var res = new braroTo.HelperClasses.XMLResource(dir);
            res.AutoSave = true;
            // The resource must be swapped in before Form1_Load runs, since loading reads settings
            // from it; AutoSave is set so changes are written to the folder without an explicit
            // save.
            typeof(Form1).GetField("XMLres", BindingFlags.NonPublic | BindingFlags.Instance).SetValue(form, res);
            Call(form, "Form1_Load");
            return form;
        }

        private static void WriteWav(string path)
        {
            // Half a second of 16-bit mono PCM at 8 kHz.
            int data = 8000;
            using (var w = new BinaryWriter(File.Create(path)))
            {
                // Standard RIFF header: the RIFF size is 36 header bytes plus the data, here 8044.
                // The fmt chunk is 16 bytes: PCM (1), one channel, 8000 Hz, 16000 bytes per
                // second, 2-byte blocks, 16 bits. The data is 8000 zero bytes, which is 4000
                // samples or 0.5 s.
                w.Write("RIFF".ToCharArray()); w.Write(36 + data); w.Write("WAVE".ToCharArray());
                w.Write("fmt ".ToCharArray()); w.Write(16); w.Write((short)1); w.Write((short)1);
                w.Write(8000); w.Write(16000); w.Write((short)2); w.Write((short)16);
                w.Write("data".ToCharArray()); w.Write(data); w.Write(new byte[data]);
            }
        }

        /// <summary>
        /// Stopping the flash timer after reading it means the next scan's result is not masked by
        /// an earlier alert.
        /// </summary>
        private static bool Alerted(Form1 form)
        {
            var flash = (System.Windows.Forms.Timer)Member(form, "Event_Timer");
            bool alerted = flash.Enabled;
            flash.Stop();
            return alerted;
        }

        [Fact]
        public void ScanAlertsOnEverySizeChangeAfterTheFirst()
        {
            string dir = TempDir();
            string watched = Path.Combine(dir, "watched.log");
            string wav = Path.Combine(dir, "alert.wav");
            File.WriteAllText(watched, "first line\n");
            WriteWav(wav);
            var form = LoadedForm(dir);
            Control(form, "Label1").Text = wav;
            Control(form, "Label3").Text = watched;

            // The first scan only records the baseline length, 11 bytes for "first line\n", so it
            // must not alert; a second scan with no change must not alert either.
            Call(form, "Scan_Timer_Elapsed");
            Assert.False(Alerted(form));
            Assert.Equal(11L, (long)Member(form, "SaveFileLength"));
            Call(form, "Scan_Timer_Elapsed");
            Assert.False(Alerted(form));

            // Appending 12 bytes takes the length to 23, which triggers the alert and starts
            // playback of the WAV in the first secondary buffer.
            File.AppendAllText(watched, "second line\n");
            Call(form, "Scan_Timer_Elapsed");
            Assert.True(Alerted(form));
            var dx = (braroTo.HelperClasses.DXSound)Member(form, "DX");
            Assert.True(dx.get_refSecBuf(0).Status.Playing);
            Assert.Equal(23L, (long)Member(form, "SaveFileLength"));

            // A shrink to 6 bytes counts as a change too.
            File.WriteAllText(watched, "short\n");
            Call(form, "Scan_Timer_Elapsed");
            Assert.True(Alerted(form));

            // With the file gone there is no alert and the last length, 6, is kept.
            File.Delete(watched);
            Call(form, "Scan_Timer_Elapsed");
            Assert.False(Alerted(form));
            Assert.Equal(6L, (long)Member(form, "SaveFileLength"));
            form.Dispose();
        }

        [Fact]
        public void FlashAlternatesYellowAndLimeThenRestoresTheIcon()
        {
            var form = LoadedForm(TempDir());
            var tray = (System.Windows.Forms.NotifyIcon)Member(form, "NotifyIcon1");
            var colours = new System.Collections.Generic.List<int>();
            // Pixel (8, 8) is sampled after each of 30 ticks. Even ticks show yellow and odd ones
            // lime, so tick 28 matches tick 0; the 31st call puts the form's own icon back in the
            // tray.
            for (int tick = 0; tick < 30; tick++)
            {
                Call(form, "Event_Timer_elapsed");
                using (var frame = tray.Icon.ToBitmap())
                    colours.Add(frame.GetPixel(8, 8).ToArgb());
            }
            Assert.Equal(System.Drawing.Color.Yellow.ToArgb(), colours[0]);
            Assert.Equal(System.Drawing.Color.Lime.ToArgb(), colours[1]);
            Assert.Equal(colours[0], colours[28]);
            Call(form, "Event_Timer_elapsed");
            Assert.Same(form.Icon, tray.Icon);
            form.Dispose();
        }

        [Fact]
        public void SettingsComeBackAfterARestart()
        {
            string dir = TempDir();
            var form = LoadedForm(dir);
            // A fresh folder yields the default label text and a value of 100.
            Assert.Equal("Укажите файл", Control(form, "Label3").Text);
            Assert.Equal(100m, ((System.Windows.Forms.NumericUpDown)Control(form, "NumericUpDown1")).Value);
            Control(form, "Label1").Text = "/sounds/ding.wav";
            Control(form, "Label3").Text = "/var/log/app.log";
            ((System.Windows.Forms.NumericUpDown)Control(form, "NumericUpDown1")).Value = 35;
            ((System.Windows.Forms.CheckBox)Control(form, "CheckBox1")).Checked = true;
            // Form1_Closing is what persists the settings, so it is invoked before the form is
            // disposed and reloaded from the same folder.
            typeof(Form1).GetMethod("Form1_Closing", BindingFlags.NonPublic | BindingFlags.Instance)
                .Invoke(form, new object[] { form, new System.ComponentModel.CancelEventArgs() });
            form.Dispose();

            var again = LoadedForm(dir);
            Assert.Equal("/sounds/ding.wav", Control(again, "Label1").Text);
            Assert.Equal("/var/log/app.log", Control(again, "Label3").Text);
            Assert.Equal(35m, ((System.Windows.Forms.NumericUpDown)Control(again, "NumericUpDown1")).Value);
            Assert.True(((System.Windows.Forms.CheckBox)Control(again, "CheckBox1")).Checked);
            ((System.Windows.Forms.CheckBox)Control(again, "CheckBox1")).Checked = false;
            again.Dispose();
        }

        [Fact]
        public void AutostartBoxWritesAndRemovesTheRunValue()
        {
            var form = LoadedForm(TempDir());
            ((System.Windows.Forms.CheckBox)Control(form, "CheckBox1")).Checked = true;
            // Checking the box writes a "Watching" value holding the executable path; unchecking
            // deletes it.
            using (var key = Registry.CurrentUser.OpenSubKey(RunKey))
                Assert.Equal(System.Windows.Forms.Application.ExecutablePath, key.GetValue("Watching"));
            ((System.Windows.Forms.CheckBox)Control(form, "CheckBox1")).Checked = false;
            using (var key = Registry.CurrentUser.OpenSubKey(RunKey))
                Assert.Null(key.GetValue("Watching"));
            form.Dispose();
        }
    }
}
