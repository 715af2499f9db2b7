using System;
using System.IO;
using System.Reflection;
using System.Windows.Forms;
using Xunit;

namespace ElteLin.Tests
{
	// Each test writes the board state for the driver stand-in (stubs/FcSrasapiP) and shows the
	// window as Main creates it; Load polls the driver.
	public class frmMirrorTests : IDisposable
	{
		readonly string state = Path.GetTempFileName();
		readonly string log = Path.GetTempFileName();
		frmMirror form;

		public frmMirrorTests()
		{
			Environment.SetEnvironmentVariable("FCSRASAPI_STATE", state);
			Environment.SetEnvironmentVariable("FCSRASAPI_LOG", log);
		}

		public void Dispose()
		{
			if (form != null) form.Dispose();
			File.Delete(state);
			File.Delete(log);
		}

		void WriteState(int code, bool progress)
		{
			File.WriteAllText(state, string.Format("fcsoftrasGetMirrorStatusP 0 0x{0:X2}\n", code)
				+ (progress ? "fcsoftrasGetMirrorReconProgressP 0 45\n" : ""));
		}

		void Start(int code)
		{
			WriteState(code, true);
			form = new frmMirror();
			form.Show();
		}

		void Tick()
		{
			typeof(frmMirror).GetMethod("timer1_Tick", BindingFlags.NonPublic | BindingFlags.Instance)
				.Invoke(form, new object[] { form, EventArgs.Empty });
		}

		Timer Timer1 { get { return (Timer)typeof(frmMirror).GetField("timer1", BindingFlags.NonPublic | BindingFlags.Instance).GetValue(form); } }

		string Lamps { get { return form.LedDrive1.BackColor.Name + " " + form.lblAllow.Text + " " + form.LedDrive2.BackColor.Name; } }

		[Fact]
		public void StartShowsTheDriversState()
		{
			Start(0x20);
			Assert.Equal("Currently copying(DRIVE1<-DRIVE2)45%", form.lblSmartState.Text);
			Assert.Equal("Orange << Lime", Lamps);
		}

		[Fact]
		public void EveryTickShowsTheStateAgain()
		{
			Start(0x20);
			Assert.Equal(30000, Timer1.Interval);
			Assert.True(Timer1.Enabled);
			WriteState(0x11, false);
			Tick();
			Assert.Equal("DRIVE2 failure", form.lblSmartState.Text);
			Assert.Equal("Lime  Red", Lamps);
		}

		[Fact]
		public void FailedStatusCallShowsNoMirrorBoard()
		{
			File.Delete(state);
			form = new frmMirror();
			form.Show();
			Assert.Equal("None mirror board", form.lblSmartState.Text);
			Assert.Equal("White  White", Lamps);
		}

		[Fact]
		public void ClosingTheWindowClosesTheDriver()
		{
			Start(0x00);
			Assert.Equal(new[] { "fcsoftrasOpenP" }, File.ReadAllLines(log));
			form.Close();
			Assert.Equal(new[] { "fcsoftrasOpenP", "fcsoftrasCloseP" }, File.ReadAllLines(log));
		}

		// The window starts with the progress call answering 45; the next tick, with it failing.
		// Lamps and arrow: DRIVE1, the arrow toward the drive being written, DRIVE2.
		[Theory]
		[InlineData(0x00, "Normal", "Normal", "Lime  Lime")]
		[InlineData(0x10, "DRIVE1 failure", "DRIVE1 failure", "Red  Lime")]
		[InlineData(0x11, "DRIVE2 failure", "DRIVE2 failure", "Lime  Red")]
		[InlineData(0x20, "Currently copying(DRIVE1<-DRIVE2)45%", "Currently copying(DRIVE1<-DRIVE2)", "Orange << Lime")]
		[InlineData(0x21, "Currently copying(DRIVE1->DRIVE2)45%", "Currently copying(DRIVE1->DRIVE2)", "Lime >> Orange")]
		[InlineData(0x30, "Skip recon(DRIVE1)", "Skip recon(DRIVE1)", "Lime  Lime")]
		[InlineData(0x31, "Skip recon(DRIVE2)", "Skip recon(DRIVE2)", "Lime  Lime")]
		public void EachStatusCodeShowsItsTextLampsAndArrow(int code, string withProgress, string withoutProgress, string lamps)
		{
			Start(code);
			Assert.Equal(withProgress, form.lblSmartState.Text);
			Assert.Equal(lamps, Lamps);
			WriteState(code, false);
			Tick();
			Assert.Equal(withoutProgress, form.lblSmartState.Text);
			Assert.Equal(lamps, Lamps);
		}
	}
}
