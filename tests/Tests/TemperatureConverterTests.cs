/*
 * Sets the text of one Form1 box and expects the other box to update at once, with 212 °F shown as
 * 100 °C. The first test uses the shared default Form1 instance, and the second uses a new Form1.
 */
using System.Windows.Forms;
using WindowsApplication1.My;
using Xunit;

namespace Tests
{
    public class TemperatureConverterTests
    {
        [Fact]
        public void FahrenheitBoxShowsCelsiusAndEmptyClearsIt()
        {
            var form = MyProject.Forms.Form1;
            Control box = form.Controls["f"], result = form.Controls["c"];
            box.Text = "212";
            Assert.Equal("100", result.Text);
            box.Text = "";
            Assert.Equal("", result.Text);
        }

        [Fact]
        public void CelsiusBoxShowsFahrenheit()
        {
            var form = new WindowsApplication1.Form1();
            form.Controls["c2"].Text = "100";
            Assert.Equal("212", form.Controls["f2"].Text);
        }
    }
}
