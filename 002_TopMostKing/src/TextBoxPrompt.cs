/*
 * Gives a TextBox grey placeholder text: entering clears the prompt, leaving an empty box restores
 * it, and each text change sets Value and the colour. Nothing shows the prompt at construction, so
 * ShowPrompt must be called first.
 */
using System;
using System.Drawing;
using System.Windows.Forms;

namespace TopMostKing
{

	public class TextBoxPrompt : TextBox
	{

		public string Prompt 
        {
		  get {
                return m_Prompt;
		  }
		  set {
                m_Prompt = value;
		  }
        }

		public string Value 
        {
		  get {
                return m_Value;
		  }
		  set {
                m_Value = value;
		  }
        }

		private string m_Prompt = "Prompt";
		private string m_Value = "";
		public TextBoxPrompt()
		{
            this.SetCulture();
        }
        /// <summary>
        /// Changes the UI culture of the whole current thread, not just this control.
        /// </summary>
        private void SetCulture()
        {
            if (FormMain.enVersion)
            {
                System.Threading.Thread.CurrentThread.CurrentUICulture = new System.Globalization.CultureInfo("en-US");
            }
            else
            {
                System.Threading.Thread.CurrentThread.CurrentUICulture = new System.Globalization.CultureInfo("zh-CN");
            }
        }
		internal void ShowPrompt()
		{
			ForeColor = Color.FromKnownColor(KnownColor.ControlDark);
			Text = Prompt;
		}
		private void HidePrompt()
		{
			ForeColor = Color.FromKnownColor(KnownColor.WindowText);
			Text = "";
		}

		protected override void OnEnter(EventArgs e)

		{
		  // Only the prompt is cleared on entry; real text stays.
		  if (Text == Prompt)

		  {
			HidePrompt();

		  }
		  base.OnEnter(e);

		}

		protected override void OnLeave(EventArgs e)

		{

		  if (Text == "")

		  {
			ShowPrompt();

		  }
		  base.OnLeave(e);

		}

		protected override void OnTextChanged(EventArgs e)

		{

		  // Text equal to Prompt counts as empty, even if the user typed it, so Value becomes
		  // empty.
		  if (Text == Prompt)

		  {

			Value = "";
			ForeColor = Color.FromKnownColor(KnownColor.ControlDark);

		  }

		  else

		  {

			Value = Text;
			ForeColor = Color.FromKnownColor(KnownColor.WindowText);
		  }
		  base.OnTextChanged(e);
		}
	}

}
