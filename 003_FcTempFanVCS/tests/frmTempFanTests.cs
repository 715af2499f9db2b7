using System;
using System.Linq;
using Xunit;

namespace FcTempFanVCS.Tests
{
	public class frmTempFanTests : FormTest<frmTempFan>
	{
		const string Sample = "fcsoftrasGetTempP 0 0 0 52 38|fcsoftrasGetFanInfP 0 0x05|fcsoftrasGetFanP 0 0 0xD0 0x07 0 0 0x10 0x0A";
		const string SampleFans = "FAN1 :2000|FAN2 :None|FAN3 :2576|FAN4 :None|FAN5 :None";

		string Temps { get { return form.lblTemp1.Text + "|" + form.lblTemp2.Text; } }

		string Fans { get { return string.Join("|", new[] { form._lblFan_0, form._lblFan_1, form._lblFan_2, form._lblFan_3, form._lblFan_4 }.Select(l => l.Text)); } }

		[Fact]
		public void StartShowsTemperaturesAndFans()
		{
			Start(Sample);
			Assert.Equal("CPU   :52|SYSTEM:38", Temps);
			Assert.Equal(SampleFans, Fans);
		}

		[Fact]
		public void EveryTickReadsAgain()
		{
			Start(Sample);
			Assert.Equal(10000, Timer1.Interval);
			Assert.True(Timer1.Enabled);
			WriteState("fcsoftrasGetTempP 0 0 0 60 40|fcsoftrasGetFanInfP 0 0x01|fcsoftrasGetFanP 0 0 0xB8 0x0B");
			Tick();
			Assert.Equal("CPU   :60|SYSTEM:40", Temps);
			Assert.Equal("FAN1 :3000|FAN2 :None|FAN3 :None|FAN4 :None|FAN5 :None", Fans);
		}

		[Fact]
		public void FailedCallsShowNG()
		{
			Start("");
			Assert.Equal("NG|NG", Temps);
			Assert.Equal("NG", form._lblFan_0.Text);
		}

		// The window starts on the sample state; the next tick reads the state of the row.
		[Theory]
		// Bit i of the fan-info byte marks fan i+1; each speed is 16-bit, low byte first.
		[InlineData("fcsoftrasGetTempP 0 0 0 52 38|fcsoftrasGetFanInfP 0 0x1A|fcsoftrasGetFanP 0 0 0x11 0x11 0x34 0x12 0 0 0xFF 0x00 0x00 0x01",
			"CPU   :52|SYSTEM:38", "FAN1 :None|FAN2 :4660|FAN3 :None|FAN4 :255|FAN5 :256", true)]
		// A failed fan-info call or fan call shows NG on the first fan label only; a failed call
		// stops the timer.
		[InlineData("fcsoftrasGetTempP 0 0 0 52 38|fcsoftrasGetFanP 0 0 0xB8 0x0B",
			"CPU   :52|SYSTEM:38", "NG|FAN2 :None|FAN3 :2576|FAN4 :None|FAN5 :None", false)]
		[InlineData("fcsoftrasGetTempP 0 0 0 52 38|fcsoftrasGetFanInfP 0 0x1F",
			"CPU   :52|SYSTEM:38", "NG|FAN2 :None|FAN3 :2576|FAN4 :None|FAN5 :None", false)]
		// A failed temperature call shows NG twice; the fans are still read.
		[InlineData("fcsoftrasGetTempP 1 0 0 60 40|fcsoftrasGetFanInfP 0 0x05|fcsoftrasGetFanP 0 0 0xD0 0x07 0 0 0x10 0x0A",
			"NG|NG", SampleFans, false)]
		public void TickShowsFansByMaskAndNGForFailedCalls(string lines, string temps, string fans, bool timerRuns)
		{
			Start(Sample);
			WriteState(lines);
			Tick();
			Assert.Equal(temps, Temps);
			Assert.Equal(fans, Fans);
			Assert.Equal(timerRuns, Timer1.Enabled);
		}
	}
}
