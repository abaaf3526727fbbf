using System;
using System.Windows.Forms;
using VELLENO.Class;

namespace VELLENO.UserComponents
{
 	/// <summary>
 	/// TextBox that rejects digits and a fixed set of punctuation. The format changes on focus and
 	/// on leaving focus come from Validation.
 	/// </summary>
 	public class clsChar: System.Windows.Forms.TextBox
	{
		#region " Windows Form Designer generated code "

        public clsChar()
		{
			//This call is required by the Windows Form Designer.
			InitializeComponent();
		}

        /// <summary>
        /// Adding to the container ties this control's disposal to the owner's component list.
        /// </summary>
        public clsChar(System.ComponentModel.IContainer container)
		{
			///
			/// Required for Windows.Forms Class Composition Designer support
			///
			container.Add(this);
			InitializeComponent();
		}

		//Component overrides dispose to clean up the component list.
		protected override void Dispose( bool disposing )
		{
			if( disposing )
			{
				if (components != null)
				{
					components.Dispose();
				}
			}
			base.Dispose( disposing );
		}

		// NOTE: The following procedure is required by the Windows Form Designer
		// It can be modified using the Windows Form Designer.  
		// Do not modify it using the code editor.
		private System.ComponentModel.IContainer components = null;

        VELLENO.Class.Validation val = new VELLENO.Class.Validation();

		bool nonNumPressed = false;

		string singleqt="'";
		string doubleqt="\"";

		#endregion

		#region " Event Overrides "

		#region " SetFormat "
		protected override void OnGotFocus(System.EventArgs e)
		{
			base.OnGotFocus (e);

			//Call the Sub Procedure for to Set the Format
			val.FunSetFormat(this);
		}

		#endregion

		#region " RestoreFormat "
		protected override void OnLostFocus(System.EventArgs e)
		{
			base.OnLostFocus (e);

			//Call the Sub Procedure for to Restore the Format
			val.FunUnsetFormat(this);
		}

		#endregion

		private void InitializeComponent()
		{
			this.components = new System.ComponentModel.Container();
		}

		protected override void OnKeyDown(System.Windows.Forms.KeyEventArgs e)
		{
			base.OnKeyDown (e);
			// KeyDown fires before KeyPress. This flag tells OnKeyPress whether the key was a
			// top-row or keypad digit.
			nonNumPressed = false;

			if (e.KeyCode >= Keys.NumPad0 && e.KeyCode <= Keys.NumPad9)
			{
				// Numeric keypad keys [0,9] pressed
			}
			else if(e.KeyCode >= Keys.D0 && e.KeyCode <= Keys.D9)
			{
				// Number keys [0,9] pressed
			}
			else
			{
				// Non-numeric key pressed
				nonNumPressed = true;
			}
		}

		
		protected override void OnKeyPress(System.Windows.Forms.KeyPressEventArgs e)
		{
			base.OnKeyPress (e);
			
			// Digit keys leave the flag false, so a digit character they produce is suppressed. Any
			// other character passes unless the check below rejects it.
			if(!nonNumPressed && char.IsDigit(e.KeyChar))
			{
				e.Handled = true;
			}

			char sglqt = Convert.ToChar(singleqt);
			char dblqt = Convert.ToChar(doubleqt);
			// Single quotes, double quotes and backslashes are rejected along with the listed
			// punctuation and anything char.IsSymbol accepts.
			char bw = Convert.ToChar(@"\");
			// symbols[#%^*~]
			if(char.IsSymbol(e.KeyChar) || e.KeyChar == ',' || e.KeyChar == '/' || e.KeyChar == ':' || e.KeyChar == ';'|| e.KeyChar == sglqt || e.KeyChar == dblqt || e.KeyChar == bw || e.KeyChar == ']' || e.KeyChar == '[' || e.KeyChar == '{' || e.KeyChar == '}' || e.KeyChar == '?' || e.KeyChar == '_'|| e.KeyChar == '-')
			{
				e.Handled = true;
			}
		}
	}
    #endregion
}
