using System;
using System.IO;
using System.Reflection;
using System.Windows.Forms;
using Xunit;

// Shared by the C# windows' tests (002, 003, 004). Each test writes the board state for the
// driver stand-in (stubs/FcSrasapiP) and shows the window as Main creates it; Load polls the
// driver.
public abstract class FormTest<TForm> : IDisposable where TForm : Form, new()
{
	readonly string state = Path.GetTempFileName();
	readonly string log = Path.GetTempFileName();
	protected TForm form;

	protected FormTest()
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

	// One line per entry point, the lines separated by '|'.
	protected void WriteState(string lines) { File.WriteAllText(state, lines.Replace('|', '\n') + "\n"); }

	protected void Start(string lines)
	{
		WriteState(lines);
		form = new TForm();
		form.Show();
	}

	// Fires the form's own private Tick handler once.
	protected void Tick()
	{
		typeof(TForm).GetMethod("timer1_Tick", BindingFlags.NonPublic | BindingFlags.Instance)
			.Invoke(form, new object[] { form, EventArgs.Empty });
	}

	protected Timer Timer1 { get { return (Timer)typeof(TForm).GetField("timer1", BindingFlags.NonPublic | BindingFlags.Instance).GetValue(form); } }

	[Fact]
	public void ClosingTheWindowClosesTheDriver()
	{
		Start("");
		Assert.Equal(new[] { "fcsoftrasOpenP" }, File.ReadAllLines(log));
		form.Close();
		Assert.Equal(new[] { "fcsoftrasOpenP", "fcsoftrasCloseP" }, File.ReadAllLines(log));
	}
}
