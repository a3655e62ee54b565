/*
 * NUnit tests that drive two forms through a per-test board file named by the FCRAS_BOARD
 * environment variable. SetUp points the variable at a file in a fresh temp directory, each test
 * writes key=value lines before opening a form, and TearDown removes the directory. Poll calls the
 * private timer handler through reflection to force a re-read without waiting for the timer. The
 * fixture runs on an STA thread, as WinForms needs.
 */
using System;
using System.Drawing;
using System.IO;
using System.Reflection;
using System.Windows.Forms;
using NUnit.Framework;

// Writes a board file for the board stand-in, lets each form load as its Main would, and reads its labels.
[TestFixture, Apartment(System.Threading.ApartmentState.STA)]
public class FormTests
{
	string board;

	[SetUp]
	public void PointAtBoardFile()
	{
		// The GUID-named directory keeps tests from sharing a board file, and the file itself is
		// not created here, so a test that writes nothing runs with no board.
		board = Path.Combine(Path.GetTempPath(), "fcras-cs-" + Guid.NewGuid().ToString("N"), "fcras-board.txt");
		Directory.CreateDirectory(Path.GetDirectoryName(board));
		Environment.SetEnvironmentVariable("FCRAS_BOARD", board);
	}

	[TearDown]
	public void RemoveBoardFile()
	{
		// Recursive delete clears the directory even when a test has already deleted the file.
		Directory.Delete(Path.GetDirectoryName(board), true);
	}

	void WriteBoard(params string[] lines)
	{
		File.WriteAllLines(board, lines);
	}

	static T Open<T>() where T : Form, new()
	{
		T form = new T();
		form.Show();
		return form;
	}

	static void Poll(Form form)
	{
		// GetMethod returns null if no private instance timer1_Tick exists, so Invoke would then
		// throw; sender is passed as null.
		form.GetType().GetMethod("timer1_Tick", BindingFlags.NonPublic | BindingFlags.Instance)
			.Invoke(form, new object[] { null, EventArgs.Empty });
	}

	[TestCase(0x00, "Normal", "Lime", "Lime", "")]
	[TestCase(0x10, "DRIVE1 failure", "Red", "Lime", "")]
	[TestCase(0x11, "DRIVE2 failure", "Lime", "Red", "")]
	[TestCase(0x20, "Currently copying(DRIVE1<-DRIVE2)42%", "Orange", "Lime", "<<")]
	[TestCase(0x21, "Currently copying(DRIVE1->DRIVE2)42%", "Lime", "Orange", ">>")]
	[TestCase(0x30, "Skip recon(DRIVE1)", "Lime", "Lime", "")]
	[TestCase(0x31, "Skip recon(DRIVE2)", "Lime", "Lime", "")]
	[TestCase(0x50, "Patrol reading 42%", "Lime", "Lime", "")]
	public void MirrorShowsEachStatusCode(int code, string text, string led1, string led2, string arrow)
	{
		// The code becomes two uppercase hex digits, so 0x21 gives "mirror=0x21"; progress 42 is
		// what appears as 42% in the copying and patrol texts.
		WriteBoard("mirror=0x" + code.ToString("X2"), "progress=42");
		using (var form = Open<FcMirrorVCS.frmMirror>())
		{
			Assert.AreEqual(text, form.lblSmartState.Text);
			Assert.AreEqual(Color.FromName(led1), form.LedDrive1.BackColor);
			Assert.AreEqual(Color.FromName(led2), form.LedDrive2.BackColor);
			Assert.AreEqual(arrow, form.lblArrow.Text);
		}
	}

	[Test]
	public void MirrorFollowsTheBoardFileAtTheNextPoll()
	{
		WriteBoard("mirror=0x00");
		using (var form = Open<FcMirrorVCS.frmMirror>())
		{
			Assert.AreEqual("Normal", form.lblSmartState.Text);
			WriteBoard("mirror=0x11");
			Poll(form);
			Assert.AreEqual("DRIVE2 failure", form.lblSmartState.Text);
			// With the file gone, the next poll must fall back to "None mirror board" with white
			// LEDs.
			File.Delete(board);
			Poll(form);
			Assert.AreEqual("None mirror board", form.lblSmartState.Text);
			Assert.AreEqual(Color.White, form.LedDrive1.BackColor);
			Assert.AreEqual(Color.White, form.LedDrive2.BackColor);
		}
	}

	[Test]
	public void TempFanShowsTemperaturesAndFittedFans()
	{
		// fan2, fan4 and fan5 are left out, so their labels are expected to read None.
		WriteBoard("cpu=45", "int=38", "ext=30", "fan1=3000", "fan3=1798");
		using (var form = Open<PelreVel.frmTempFan>())
		{
			Assert.AreEqual("CPU   :45", form.lblTemp1.Text);
			Assert.AreEqual("INT   :38", form.lblTemp2.Text);
			Assert.AreEqual("EXT   :30", form.lblTemp3.Text);
			Assert.AreEqual("FAN1 :3000", form._lblFan_0.Text);
			Assert.AreEqual("FAN2 :None", form._lblFan_1.Text);
			Assert.AreEqual("FAN3 :1798", form._lblFan_2.Text);
			Assert.AreEqual("FAN4 :None", form._lblFan_3.Text);
			Assert.AreEqual("FAN5 :None", form._lblFan_4.Text);
		}
	}

	[Test]
	public void TempFanShowsNgWithoutBoard()
	{
		using (var form = Open<PelreVel.frmTempFan>())
		{
			Assert.AreEqual("NG", form.lblTemp1.Text);
			Assert.AreEqual("NG", form.lblTemp2.Text);
			Assert.AreEqual("NG", form.lblTemp3.Text);
			Assert.AreEqual("NG", form._lblFan_0.Text);
		}
	}
}
