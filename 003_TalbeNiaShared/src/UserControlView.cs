/*
 * Dialog for typing a value for a command sent to one device address. The constructor adds the
 * address to the title and fills in the command and range labels. OK only raises OKClicked, so the
 * subscriber reads Result, validates it and may set ErrorMessage to show the red message. While
 * the user types, input is capped at 32 UTF-8 bytes.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;

using TalbeNia.Shared.NASA;

namespace TalbeNia.Shared
{
    public partial class UserControlView : Form
    {
        /// <summary>
        /// Set while the handler trims the text, so the TextChanged raised by the trim does not
        /// hide the overflow message.
        /// </summary>
        bool _textOverflowFlag;

        /// <summary>
        /// OK 버튼 이벤트 입니다.
        /// </summary>
        public event EventHandler OKClicked;

        public UserControlView(NAddress address, string commandName, string rangeDesc)
        {
            InitializeComponent();
            this.Text += " " + address.ToString();
            _uiCommandNameLabel.Text = commandName;
            _uiRangeDescLabel.Text = rangeDesc;
        }

        /// <summary>
        /// User Command를 통해 전송된 결과를 리턴한다.
        /// </summary>
        public string Result
        {
            get
            {
                return _uiInputTextBox.Text;
            }
        }

        /// <summary>
        /// 에러메시지를 설정한다. 설정 되면, 에러메시지 Control이 보인다.
        /// </summary>
        public string ErrorMessage
        {
            set
            {
                _uiErrorMessage.Visible = true;
                _uiErrorMessage.Text = value;
            }
        }

        private void _uiOKButton_Click(object sender, EventArgs e)
        {
            if (OKClicked != null)
            {
                // Raising the event does not close the form here, which leaves the subscriber free
                // to show an error and keep the dialog open.
                this.OKClicked(this, new EventArgs());
            }
        }

        private void _uiInputTextBox_TextChanged(object sender, EventArgs e)
        {
            // The limit counts bytes, not characters. A Korean syllable takes 3 UTF-8 bytes, so 11
            // of them (33 bytes) exceed it.
            if (System.Text.UTF8Encoding.UTF8.GetByteCount(_uiInputTextBox.Text) > 32)
            {
                _textOverflowFlag = true;
                _uiErrorMessage.Text = Shared.LocalText.GetInstance().GetDomainText("MSGDeviceBufferSizeOver");
                _uiErrorMessage.Visible = true;
                // Removes one character per pass. The assignment raises TextChanged again, so
                // pasted text far over the limit is trimmed recursively until it fits, and the set
                // flag keeps the message visible throughout.
                _uiInputTextBox.Text = _uiInputTextBox.Text.Remove(_uiInputTextBox.Text.Length - 1);
                _uiInputTextBox.SelectionStart = _uiInputTextBox.Text.Length;
                _textOverflowFlag = false;
            }
            else
            {
                if (!_textOverflowFlag)
                {
                    _uiErrorMessage.Visible = false;
                }
            }
        }
    }
}
