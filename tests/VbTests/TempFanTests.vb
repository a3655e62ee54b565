' WindowsApplication1's window, created as the compiler's Sub Main creates it.
<TestFixture, Apartment(Threading.ApartmentState.STA)>
Public Class TempFanTests
	Inherits BoardTest

	<Test> Public Sub ShowsTemperaturesAndFansAndFollowsAnEdit()
		' FAN2, FAN4 and FAN5 have no lines, so their labels must read None.
		WriteBoard("cpu=45", "int=38", "ext=30", "fan1=3000", "fan3=1798")
		Using form As New WindowsApplication1.frmTempFan
			form.Show()
			Assert.AreEqual("CPU   :45", form.lblTemp1.Text)
			Assert.AreEqual("INT   :38", form.lblTemp2.Text)
			Assert.AreEqual("EXT   :30", form.lblTemp3.Text)
			Assert.AreEqual("FAN1 :3000", form._lblFan_0.Text)
			Assert.AreEqual("FAN2 :None", form._lblFan_1.Text)
			Assert.AreEqual("FAN3 :1798", form._lblFan_2.Text)
			Assert.AreEqual("FAN4 :None", form._lblFan_3.Text)
			Assert.AreEqual("FAN5 :None", form._lblFan_4.Text)
			' Only cpu changes before the tick, so the refreshed label proves each tick reads the
			' board file again.
			WriteBoard("cpu=50", "int=38", "ext=30", "fan1=3000", "fan3=1798")
			' Timer1_Tick is not public, so it is found and invoked through reflection, with a
			' null sender and empty event arguments.
			form.GetType().GetMethod("Timer1_Tick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance) _
				.Invoke(form, New Object() {Nothing, EventArgs.Empty})
			Assert.AreEqual("CPU   :50", form.lblTemp1.Text)
		End Using
	End Sub

	<Test> Public Sub ShowsNgWithoutBoard()
		Using form As New WindowsApplication1.frmTempFan
			form.Show()
			' With no board file, each label shows NG instead of a value.
			Assert.AreEqual("NG", form.lblTemp1.Text)
			Assert.AreEqual("NG", form.lblTemp2.Text)
			Assert.AreEqual("NG", form.lblTemp3.Text)
			Assert.AreEqual("NG", form._lblFan_0.Text)
		End Using
	End Sub
End Class
