using System;
using System.Windows.Forms;

namespace TalbeNia.View
{
    public partial class ProgressBarView : Form
    {
        private bool _altF4Pressed = false;

        public ProgressBarView(string formTitle, string subjectTitle, string message)
        {
            InitializeComponent();

            Text = formTitle;
            _ultraGroupBox.Text = subjectTitle;
            _ultraLabel.Text = message;
    
            // Both handlers are removed again in Progress_FormClosed.
            FormClosed += new FormClosedEventHandler(Progress_FormClosed);
            KeyDown += new KeyEventHandler(ProgressBarView_KeyDown);
        }

        /// <summary>
        /// 「Alt + F4」 키가 눌리는 것을 감지하여 플래그 값을 설정 합니다.
        /// </summary>
        /// <param name="sender">무시</param>
        /// <param name="e">무시</param>
        private void ProgressBarView_KeyDown(object sender, KeyEventArgs e)
        {
            // KeyDown reaches this form only if it has focus, and without KeyPreview a focused
            // child control takes the keys first.
            if (e.Alt && e.KeyCode == Keys.F4)
            {
                _altF4Pressed = true;
                // Handled only stops further KeyDown processing; it does not stop the system close
                // that Alt+F4 triggers.
                e.Handled = true;
            }
        }

        /// <summary>
        /// Form이 닫히면 이벤트를 클로즈 한다
        /// </summary>
        /// <param name="sender">무시</param>
        /// <param name="e">무시</param>
        public void Progress_FormClosed(object sender, FormClosedEventArgs e)
        {
            if (_altF4Pressed)
            {
            }

            // Removing the handlers stops a reused instance from running them twice; a new
            // delegate for the same method removes the earlier subscription.
            FormClosed -= new FormClosedEventHandler(Progress_FormClosed);
            KeyDown -= new KeyEventHandler(ProgressBarView_KeyDown);
        }

        /// <summary>
        /// 프로그레스바의 스타일을 언제든지 바꿀 수 있도록 한다
        /// </summary>
        public ProgressBarStyle Style
        { 
            set { progressBar1.Style = value; }
            get
            {
                return progressBar1.Style;
            }
        }

        /// <summary>
        /// 프로그레스 바의 진행위치를 잡는다
        /// </summary>
        public int Progress
        {
            // ProgressBar.Value throws ArgumentOutOfRangeException unless the value lies between
            // the bar's Minimum and Maximum, and the bar shows no position while Style is Marquee.
            set { progressBar1.Value = value; }
        }

        /// <summary>
        /// 윈도우 상단의 메세지, subject , label의 메세지를 전부 알맞게 바꾼다
        /// </summary>
        /// <param name="formTitle">폼 상단 타이틀</param>
        /// <param name="subjectTitle">Subject 타이틀</param>
        /// <param name="message">라벨  메세지</param>
        public void SetText(string formTitle, string subjectTitle, string message)
        {
            this.Text = formTitle;
            _ultraGroupBox.Text = subjectTitle;
            _ultraLabel.Text = message;
        }

        /// <summary>
        /// Label의 메세지만 바꾼다
        /// </summary>
        /// <param name="message">라벨 메세지</param>
        public void SetText(string message)
        {
            _ultraLabel.Text = message;
        }

        private void _ultraLabel_Click(object sender, EventArgs e)
        {

        }
    }
}
