/*
 * Runs the Windows Forms application as a single instance. Main stores the command-line arguments
 * in the static argstemp. OnCreateMainForm then builds the main frame and controller, and opens
 * argstemp[0] only if FileControl accepts it as a valid DVR file. A later launch runs
 * OnStartupNextInstance in the running process, which passes that launch's first argument to the
 * existing controller's replayRestart.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using Infragistics.Win;
using TalbeNia.Shared;
using TalbeNia.View;
using Microsoft.VisualBasic.ApplicationServices;

[assembly: System.Runtime.CompilerServices.InternalsVisibleTo("TalbeNia.Tests")]

namespace TalbeNia.Controller
{
    class Program : WindowsFormsApplicationBase
    {

        public static MainFrame MainFrame;
        public static MainController mainController;


        public Program()
            : base()
        {
            // With single-instance mode, a second launch reaches OnStartupNextInstance here
            // instead of creating another window and controller.
            this.IsSingleInstance = true;
        }

        protected override void OnStartupNextInstance(StartupNextInstanceEventArgs e)
        {
            string[] paras = new string[e.CommandLine.Count];
            e.CommandLine.CopyTo(paras, 0);
            object[] formParam = { this.MainForm, paras };
            // The new launch's arguments replace argstemp, so argstemp now holds this launch's
            // arguments, not the startup ones.
            argstemp = paras;

            base.OnStartupNextInstance(e);
            if (e.BringToForeground)
            {
                this.MainForm.BringToFront();
                if (argstemp.Length > 0)
                {
                    mainController.replayRestart(argstemp[0]);
                    // After the replay restart, argstemp is set to null.
                    argstemp = null;
                }
                else
                {
                }
            }
        }

        protected override void OnCreateMainForm()
        {
            base.OnCreateMainForm();

            LocalText.SetLanguageByCurrentOption();
            LocalText.GetInstance();
            View.SplashScreen.ShowSplashScreen();
            View.SplashScreen.UdpateStatusText("Loading...");
            MainFrame = new MainFrame();
            this.MainForm = MainFrame;
            // Main assigns argstemp before Run, so it is non-null here, and an empty array means a
            // plain start.
            if (argstemp.Length == 0)
            {
                mainController = new MainController(MainFrame);
            }
            else
            {
                // A file that fails validation falls back to the default controller, so the
                // application still opens.
                if (FileControl.ValidDVRFile(argstemp[0]))
                {
                    mainController = new MainController(MainFrame, argstemp[0]);
                }
                else
                {
                    mainController = new MainController(MainFrame);
                }
            }
            // The splash screen stays up until the controller has been constructed.
            View.SplashScreen.CloseSplashScreen();
        }
        
		public static string[] argstemp=null;
		[STAThread]
        static void Main(string[] args)
        {
            if (args.Length > 0)
            {
                argstemp = null;
                argstemp = args;
            }
            else
            {
                argstemp = args;
            }
            Application.EnableVisualStyles();
            Application.SetCompatibleTextRenderingDefault(false);
            Program p = new Program();
            // Run drives startup, which calls OnCreateMainForm and reads argstemp.
            p.Run(argstemp);
        }
    }
}
