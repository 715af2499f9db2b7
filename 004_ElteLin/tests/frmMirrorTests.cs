using System;
using Xunit;

namespace ElteLin.Tests
{
	public class frmMirrorTests : FormTest<frmMirror>
	{
		// A connected drive on a mirror board (0xC0 in byte 0), the mirror status code in byte 1,
		// and the progress call answering 45 when progress is true.
		static string State(int code, bool progress)
		{
			return string.Format("fcsoftrasGetMirrorStatusP 0 0xC0 0x{0:X2}", code) + (progress ? "|fcsoftrasGetMirrorReconProgressP 0 45" : "");
		}

		string Lamps { get { return form.LedDrive1.BackColor.Name + " " + form.lblAllow.Text + " " + form.LedDrive2.BackColor.Name; } }

		[Fact]
		public void StartShowsTheDriversState()
		{
			Start(State(0x20, true));
			Assert.Equal("Currently copying(DRIVE1<-DRIVE2)45%", form.lblSmartState.Text);
			Assert.Equal("Orange << Lime", Lamps);
		}

		[Fact]
		public void EveryTickShowsTheStateAgain()
		{
			Start(State(0x20, true));
			Assert.Equal(30000, Timer1.Interval);
			Assert.True(Timer1.Enabled);
			WriteState(State(0x11, false));
			Tick();
			Assert.Equal("DRIVE2 failure", form.lblSmartState.Text);
			Assert.Equal("Lime  Red", Lamps);
		}

		[Fact]
		public void FailedStatusCallShowsNoMirrorBoard()
		{
			Start("");
			Assert.Equal("None mirror board", form.lblSmartState.Text);
			Assert.Equal("White  White", Lamps);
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
			Start(State(code, true));
			Assert.Equal(withProgress, form.lblSmartState.Text);
			Assert.Equal(lamps, Lamps);
			WriteState(State(code, false));
			Tick();
			Assert.Equal(withoutProgress, form.lblSmartState.Text);
			Assert.Equal(lamps, Lamps);
		}
	}
}
