/*
 * Extends the DevExpress button editor as a text box. Boxes with a numeric mask get a search
 * button and a double-click handler, and both open a NumPad dialog whose result replaces the text.
 * Edits beyond MaxLength are trimmed. The clear button is shown in the edit box only for
 * non-empty, non-numeric text, and it is hidden when focus leaves.
 */
using DevExpress.Xpf.Editors;
using ObroBex.Wpf.KeyBoard;
using System.Windows;
using System.Windows.Input;

namespace ObroBex.Wpf.Classes
{
    public class JalmevexTextBox : ButtonEdit
    {
        /// <summary>
        /// Keeps a second button and double-click handler from being added when Loaded fires again,
        /// which can happen after the control is re-added to the visual tree.
        /// </summary>
        bool dahaonceyuklendimi = false;
        MaskType mymasktip;

        public JalmevexTextBox()
        {
            AllowDefaultButton = false;
            GotFocus += JalmevexTextBox_GotFocus;
            LostFocus += JalmevexTextBox_LostFocus;
            EditValueChanged += JalmevexTextBox_EditValueChanged;
            Loaded += JalmevexTextBox_Loaded;
        }



        private void JalmevexTextBox_Loaded(object sender, RoutedEventArgs e)
        {
            // The mask is copied on Loaded, so JalmevexMaskType holds the enum's default value
            // before the first load and does not follow later MaskType changes until the next
            // Loaded.
            JalmevexMaskType = MaskType;

            if (JalmevexMaskType == MaskType.Numeric)
            {
                // Read-only numeric boxes get neither the button nor the double-click entry.
                if (!IsReadOnly && dahaonceyuklendimi == false)
                {
                    this.MouseDoubleClick += JalmevexTextBox_MouseDoubleClick;

                    ButtonInfo Btn = new();
                    Btn.GlyphKind = GlyphKind.Search;
                    Btn.Click += Btn_Click;
                    this.Buttons.Add(Btn);
                    dahaonceyuklendimi = true;
                }
            }
        }

        public MaskType JalmevexMaskType
        {
            get { return mymasktip; }
            set { mymasktip = value; }
        }


        private void JalmevexTextBox_MouseDoubleClick(object sender, MouseButtonEventArgs e)
        {
            NumPad nump = new(null, this, false);
            // A confirmed dialog with a null Result writes "0", and a cancelled dialog leaves the
            // text unchanged; Btn_Click below behaves the same way.
            if (nump.ShowDialog() == true)
            {
                if (nump.Result == null)
                {
                    Text = "0";
                }
                else
                {
                    Text = nump.Result;
                }
            }
        }

        private void Btn_Click(object sender, RoutedEventArgs e)
        {
            NumPad nump = new(null, this, false);
            if (nump.ShowDialog() == true)
            {
                if (nump.Result == null)
                {
                    Text = "0";
                }
                else
                {
                    Text = nump.Result;
                }
            }
        }

        private void JalmevexTextBox_EditValueChanged(object sender, EditValueChangedEventArgs e)
        {
            if (MaxLength > 0)
            {
                // Only the last character is removed, so with MaxLength 5 the text "abcdef"
                // becomes "abcde".
                if (Text?.Length > MaxLength)
                {
                    Text = Text.Remove(Text.Length - 1);
                }
            }

            if (Text != "" && JalmevexMaskType != MaskType.Numeric)
            {
                NullValueButtonPlacement = EditorPlacement.EditBox;
            }
            else
            {
                NullValueButtonPlacement = EditorPlacement.None;
            }
        }

        private void JalmevexTextBox_LostFocus(object sender, RoutedEventArgs e)
        {
            NullValueButtonPlacement = EditorPlacement.None;
        }

        private void JalmevexTextBox_GotFocus(object sender, RoutedEventArgs e)
        {
            if (Text != "" && JalmevexMaskType != MaskType.Numeric)
            {
                NullValueButtonPlacement = EditorPlacement.EditBox;
            }
            else
            {
                NullValueButtonPlacement = EditorPlacement.None;
            }
        }
    }
}
