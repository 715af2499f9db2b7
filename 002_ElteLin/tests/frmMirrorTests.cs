/*
 * Tests that the mirror-status window turns each driver answer into a status text and three lamp
 * colours. Each test writes the answer lines through FormTest, opens the window, and checks the
 * text and lamps after Load. Some tests then write new lines and fire one tick to check that the
 * window reads the driver again.
 */
using System;
using Xunit;

namespace ElteLin.Tests
{
	/// <summary>
	/// xUnit builds a new instance for each test, so each test gets its own temporary state and log
	/// files. The inherited close-the-driver test also runs against this window.
	/// </summary>
	public class frmMirrorTests : FormTest<frmMirror>
	{
		// A connected drive on a mirror board (0xC0 in byte 0), the mirror status code in byte 1,
		// and the progress call answering 45 when progress is true.
		static string State(int code, bool progress)
		{
			// State(0x20, true) gives "fcsoftrasGetMirrorStatusP 0 0xC0
			// 0x20|fcsoftrasGetMirrorReconProgressP 0 45"; X2 pads small codes, so 0 becomes
			// "0x00".
			return string.Format("fcsoftrasGetMirrorStatusP 0 0xC0 0x{0:X2}", code) + (progress ? "|fcsoftrasGetMirrorReconProgressP 0 45" : "");
		}

		/// <summary>
		/// Color.Name gives the known colour name such as "Lime", so the expectations compare names
		/// instead of ARGB values.
		/// </summary>
		string Lamps { get { return form.LedDrive1.BackColor.Name + " " + form.LedDrive2.BackColor.Name + " " + form.LedDrive3.BackColor.Name; } }

		[Fact]
		public void StartShowsTheDriversState()
		{
			// The state must be written before Start creates the form, because Load polls the
			// driver while the window is shown.
			Start(State(0x20, true));
			Assert.Equal("Currently copying(DRIVE1<-DRIVE2)45%", form.lblSmartState.Text);
			Assert.Equal("Orange Lime Lime", Lamps);
		}

		[Fact]
		public void EveryTickShowsTheStateAgain()
		{
			Start(State(0x20, true));
			// The interval is 30000 ms; ticks are fired by hand below rather than waited for.
			Assert.Equal(30000, Timer1.Interval);
			Assert.True(Timer1.Enabled);
			// The new state is written before Tick, because the handler reads the file again each
			// time it runs.
			WriteState(State(0x11, false));
			Tick();
			Assert.Equal("DRIVE2 failure", form.lblSmartState.Text);
			// DRIVE1 goes back from Orange to Lime, so a tick recolours every lamp, not only the
			// failed one.
			Assert.Equal("Lime Red Lime", Lamps);
		}

		[Fact]
		public void FailedStatusCallShowsNoMirrorBoard()
		{
			// An empty string writes only a newline, so no entry point has an answer and the
			// status call fails.
			Start("");
			Assert.Equal("None mirror board", form.lblSmartState.Text);
			Assert.Equal("White White White", Lamps);
		}

		// The window starts with the progress call answering 45; the next tick, with it failing.
		// Lamps: DRIVE1, DRIVE2, ExtDRIVE; Red a failed drive, Orange the one being written.
		[Theory]
		[InlineData(0x00, "Normal", "Normal", "Lime Lime Lime")]
		[InlineData(0x10, "DRIVE1 failure", "DRIVE1 failure", "Red Lime Lime")]
		[InlineData(0x11, "DRIVE2 failure", "DRIVE2 failure", "Lime Red Lime")]
		[InlineData(0x12, "ExtDRIVE failure", "ExtDRIVE failure", "Lime Lime Red")]
		[InlineData(0x13, "DRIVE1,DRIVE2 failure", "DRIVE1,DRIVE2 failure", "Red Red Lime")]
		[InlineData(0x14, "ExtDRIVE,DRIVE1 failure", "ExtDRIVE,DRIVE1 failure", "Red Lime Red")]
		[InlineData(0x15, "ExtDRIVE,DRIVE2 failure", "ExtDRIVE,DRIVE2 failure", "Lime Red Red")]
		[InlineData(0x20, "Currently copying(DRIVE1<-DRIVE2)45%", "Currently copying(DRIVE1<-DRIVE2)", "Orange Lime Lime")]
		[InlineData(0x21, "Currently copying(DRIVE1->DRIVE2)45%", "Currently copying(DRIVE1->DRIVE2)", "Lime Orange Lime")]
		[InlineData(0x22, "Currently copying(ExtDRIVE->DRIVE1)45%", "Currently copying(ExtDRIVE->DRIVE1)", "Orange Lime Lime")]
		[InlineData(0x23, "Currently copying(ExtDRIVE<-DRIVE1)45%", "Currently copying(ExtDRIVE<-DRIVE1)", "Lime Lime Orange")]
		[InlineData(0x24, "Currently copying(ExtDRIVE->DRIVE2)45%", "Currently copying(ExtDRIVE->DRIVE2)", "Lime Orange Lime")]
		[InlineData(0x25, "Currently copying(ExtDRIVE<-DRIVE2)45%", "Currently copying(ExtDRIVE<-DRIVE2)", "Lime Lime Orange")]
		[InlineData(0x26, "Currently copying(DRIVE1->ExtDRIVE,DRIVE2)45%", "Currently copying(DRIVE1->ExtDRIVE,DRIVE2)", "Lime Orange Orange")]
		[InlineData(0x27, "Currently copying(DRIVE2->ExtDRIVE,DRIVE1)45%", "Currently copying(DRIVE2->ExtDRIVE,DRIVE1)", "Orange Lime Orange")]
		[InlineData(0x28, "Currently copying(ExtDRIVE->DRIVE1,DRIVE2)45%", "Currently copying(ExtDRIVE->DRIVE1,DRIVE2)", "Orange Orange Lime")]
		[InlineData(0x30, "Skip recon(DRIVE1)", "Skip recon(DRIVE1)", "Lime Lime Lime")]
		[InlineData(0x31, "Skip recon(DRIVE2)", "Skip recon(DRIVE2)", "Lime Lime Lime")]
		[InlineData(0x32, "Skip recon(ExtDRIVE)", "Skip recon(ExtDRIVE)", "Lime Lime Lime")]
		[InlineData(0x33, "Skip recon(DRIVE1,DRIVE2)", "Skip recon(DRIVE1,DRIVE2)", "Lime Lime Lime")]
		[InlineData(0x34, "Skip recon(ExtDRIVE,DRIVE1)", "Skip recon(ExtDRIVE,DRIVE1)", "Lime Lime Lime")]
		[InlineData(0x35, "Skip recon(ExtDRIVE,DRIVE2)", "Skip recon(ExtDRIVE,DRIVE2)", "Lime Lime Lime")]
		[InlineData(0x40, "DRIVE1 failure,Currently copying(ExtDRIVE->DRIVE2)45%", "DRIVE1 failure,Currently copying(ExtDRIVE->DRIVE2)", "Red Orange Lime")]
		[InlineData(0x41, "DRIVE1 failure,Currently copying(ExtDRIVE<-DRIVE2)45%", "DRIVE1 failure,Currently copying(ExtDRIVE<-DRIVE2)", "Red Lime Orange")]
		[InlineData(0x42, "DRIVE2 failure,Currently copying(ExtDRIVE->DRIVE1)45%", "DRIVE2 failure,Currently copying(ExtDRIVE->DRIVE1)", "Orange Red Lime")]
		[InlineData(0x43, "DRIVE2 failure,Currently copying(ExtDRIVE<-DRIVE1)45%", "DRIVE2 failure,Currently copying(ExtDRIVE<-DRIVE1)", "Lime Red Orange")]
		[InlineData(0x44, "ExtDRIVE failure,Currently copying(DRIVE1<-DRIVE2)45%", "ExtDRIVE failure,Currently copying(DRIVE1<-DRIVE2)", "Orange Lime Red")]
		[InlineData(0x45, "ExtDRIVE failure,Currently copying(DRIVE1->DRIVE2)45%", "ExtDRIVE failure,Currently copying(DRIVE1->DRIVE2)", "Lime Orange Red")]
		public void EachStatusCodeShowsItsTextAndLamps(int code, string withProgress, string withoutProgress, string lamps)
		{
			Start(State(code, true));
			Assert.Equal(withProgress, form.lblSmartState.Text);
			Assert.Equal(lamps, Lamps);
			// Leaving out the progress line makes the progress call fail on this tick.
			WriteState(State(code, false));
			Tick();
			// Only the "45%" suffix disappears, so the text without progress is the text with
			// progress minus that suffix.
			Assert.Equal(withoutProgress, form.lblSmartState.Text);
			// The lamps match the first check, so they depend on the status code alone and not on
			// the progress call.
			Assert.Equal(lamps, Lamps);
		}
	}
}
