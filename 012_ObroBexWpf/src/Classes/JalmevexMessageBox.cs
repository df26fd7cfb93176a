/*
 * Static helpers wrap WinForms dialogs titled with the product name. Three message boxes turn the
 * pressed button into a bool, and a text prompt tries the Visual Basic input box and builds its
 * own small form if that call throws.
 */
using Microsoft.VisualBasic;
using System.Windows.Forms;

namespace ObroBex.Wpf.Classes
{
    public class JalmevexMessageBox
    {
        /// <summary>
        /// Returns true only when the dialog reports OK; Alert follows the same pattern with a
        /// warning icon.
        /// </summary>
        public static bool Information(string Mesaj)
        {
            bool yaziciYolla = false;
            DialogResult dh = System.Windows.Forms.MessageBox.Show(Mesaj, "ObroBex", MessageBoxButtons.OK, MessageBoxIcon.Information);
            if (dh == DialogResult.OK)
            {
                yaziciYolla = true;
            }

            return yaziciYolla;
        }

        public static bool Alert(string Mesaj)
        {
            bool yaziciYolla = false;
            DialogResult dh = System.Windows.Forms.MessageBox.Show(Mesaj, "ObroBex", MessageBoxButtons.OK, MessageBoxIcon.Warning);
            if (dh == DialogResult.OK)
            {
                yaziciYolla = true;
            }

            return yaziciYolla;
        }

        public static bool Confirm(string Mesaj)
        {
            bool yaziciYolla = false;
            // No icon is shown; Yes gives true and No gives false.
            DialogResult dh = System.Windows.Forms.MessageBox.Show(Mesaj, "ObroBex", MessageBoxButtons.YesNo);
            if (dh == DialogResult.Yes)
            {
                yaziciYolla = true;
            }

            return yaziciYolla;
        }

        public static string InputBox(string title, string promptText)
        {
            string value = "";

            try
            {
                // Interaction.InputBox returns an empty string when the user cancels, so to the
                // caller a cancel looks the same as empty input.
                string result = Interaction.InputBox(promptText, title, "");
                value = result;
            }
            catch
            {
                // Fallback olarak basit bir dialog kullan
                Form prompt = new()
                {
                    Width = 500,
                    Height = 150,
                    FormBorderStyle = FormBorderStyle.FixedDialog,
                    Text = title,
                    StartPosition = FormStartPosition.CenterScreen
                };
                Label textLabel = new() { Left = 50, Top = 20, Text = promptText };
                TextBox inputBox = new() { Left = 50, Top = 50, Width = 400 };
                // ShowDialog returns this button's DialogResult of OK when it is clicked, and
                // AcceptButton lets Enter do the same.
                Button confirmation = new() { Text = "Tamam", Left = 350, Width = 100, Top = 70, DialogResult = DialogResult.OK };
                confirmation.Click += (sender, e) => { prompt.Close(); };
                prompt.Controls.Add(inputBox);
                prompt.Controls.Add(confirmation);
                prompt.Controls.Add(textLabel);
                prompt.AcceptButton = confirmation;

                // Closing the form any other way yields an empty string, the same result as a
                // cancel on the first path.
                return prompt.ShowDialog() == DialogResult.OK ? inputBox.Text : "";
            }

            return value;
        }
    }
}
