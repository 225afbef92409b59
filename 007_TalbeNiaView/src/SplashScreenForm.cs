using System;
using System.Drawing;
using System.Windows.Forms;
using TalbeNia.Shared;

namespace TalbeNia.View
{
    /// <summary>
    /// The splash window SplashScreen shows while the program loads: the program name and one status line.
    /// </summary>
    public class SplashScreenForm : Form
    {
        private Label _uiTitle = new Label();
        private Label _uiStatus = new Label();

        public SplashScreenForm()
        {
            FormBorderStyle = FormBorderStyle.None;
            StartPosition = FormStartPosition.CenterScreen;
            ShowInTaskbar = false;
            TopMost = true;
            BackColor = Color.White;
            Size = new Size(420, 160);
            _uiTitle.Dock = DockStyle.Fill;
            _uiTitle.TextAlign = ContentAlignment.MiddleCenter;
            _uiTitle.Font = new Font(Font.FontFamily, 16F, FontStyle.Bold);
            _uiTitle.Text = LocalText.GetInstance().GetAppText("Idiom_ProgramName");
            _uiStatus.Dock = DockStyle.Bottom;
            _uiStatus.Height = 30;
            _uiStatus.TextAlign = ContentAlignment.MiddleCenter;
            Controls.Add(_uiTitle);
            Controls.Add(_uiStatus);
        }

        public void ShowSplashScreen()
        {
            Show();
            // Mono paints the labels (windows of their own) only from the message loop, which the
            // loading that follows holds up.
            Application.DoEvents();
        }

        public void CloseSplashScreen()
        {
            Close();
            Dispose();
        }

        public void UdpateStatusText(string text)
        {
            UdpateStatusTextWithStatus(text, TypeOfMessage.Success);
        }

        public void UdpateStatusTextWithStatus(string text, TypeOfMessage tom)
        {
            _uiStatus.ForeColor = tom == TypeOfMessage.Error ? Color.Red : tom == TypeOfMessage.Warning ? Color.DarkOrange : Color.Black;
            _uiStatus.Text = text;
            _uiStatus.Refresh();
        }
    }
}
