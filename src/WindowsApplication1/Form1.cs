/*
 * Converts temperatures as the user types: each edit of the Fahrenheit box rewrites the Celsius
 * label beside it, and each edit of the Celsius box rewrites the Fahrenheit label.
 */
using System;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;

namespace WindowsApplication1
{

	public partial class Form1 : System.Windows.Forms.Form
	{
		public Form1()
		{
			InitializeComponent();
		}

        private void Button1_Click(System.Object sender, System.EventArgs e)
		{
		}

		private void Button1_Click_1(System.Object sender, System.EventArgs e)
		{
			c.Text = Conversions.ToString((Conversions.ToDouble(f.Text) - 32) * (5.0 / 9));
		}

		private void Button2_Click(System.Object sender, System.EventArgs e)
		{
			this.f2.Text = Conversions.ToString(Conversions.ToDouble(this.c2.Text) * 1.8 + 32);
		}

		private void f_TextChanged(System.Object sender, System.EventArgs e)
		{
			// Val reads the leading number and gives 0 for text without one, so "212" shows 100
			// and "abc" shows about -17.78.
			c.Text = Conversions.ToString((Conversion.Val(f.Text) - 32) * (5.0 / 9));
			
            if (f.Text == "") {
				c.Text = "";
			}
		}

		private void c2_TextChanged(System.Object sender, System.EventArgs e)
		{
			f2.Text = Conversions.ToString(Conversion.Val(c2.Text) * 1.8 + 32);
			
            // Empty text gives Val 0, which would show 32, so the label is blanked instead.
            if (this.c2.Text == "") {
				this.f2.Text = "";
			}
		}

		private void Timer1_Tick(System.Object sender, System.EventArgs e)
		{
			
            if (f.Text == "") {
				c.Text = "";
			}
		}

	}
}
