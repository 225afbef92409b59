using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Text;
using System.Threading;
using System.Windows.Forms;
using Infragistics.Win.UltraWinDock;
using TalbeNia.Controller;
using TalbeNia.Service;
using TalbeNia.Shared;
using TalbeNia.View;
using Xunit;

namespace TalbeNia.Tests
{
    /// <summary>
    /// The program as TalbeNia.exe joins it: a MainController over a MainFrame, driven through the ribbon.
    /// </summary>
    public class ProgramTests
    {
        /// <summary>
        /// Runs the body as the program starts it (from its folder, in its language), then drops the controller's
        /// hold on ServiceManager's static events so that later tests start clean.
        /// </summary>
        internal static void AsProgram(System.Action body)
        {
            Environment.CurrentDirectory = Application.StartupPath;
            LocalText.SetLanguageByCurrentOption();
            try
            {
                body();
            }
            finally
            {
                foreach (string name in new[] { "ServiceStateChanged", "DisplayReset" })
                {
                    typeof(ServiceManager).GetField(name, BindingFlags.NonPublic | BindingFlags.Static).SetValue(null, null);
                }
            }
        }

        /// <summary>
        /// Runs the program on a thread of its own, as MainController names its thread once. Mono's WinForms posts to
        /// the thread that made the first control, so that is made the runner's thread first.
        /// </summary>
        private static void OnThreadOfItsOwn(System.Action body)
        {
            new WindowsFormsSynchronizationContext().Dispose();
            Exception failure = null;
            Thread thread = new Thread(() =>
            {
                try
                {
                    AsProgram(body);
                }
                catch (Exception e)
                {
                    failure = e;
                }
            });
            thread.SetApartmentState(ApartmentState.STA);
            thread.Start();
            thread.Join();
            if (failure != null)
            {
                throw new Exception(failure.Message, failure);
            }
        }

        private static bool WaitFor(Func<bool> condition, int seconds)
        {
            DateTime end = DateTime.Now.AddSeconds(seconds);
            while (DateTime.Now < end && !condition())
            {
                Application.DoEvents();
                Thread.Sleep(20);
            }
            return condition();
        }

        private static IEnumerable<ToolStripItem> Items(ToolStripItemCollection items)
        {
            return items.Cast<ToolStripItem>().SelectMany(i => new[] { i }.Concat(i is ToolStripDropDownItem ? Items(((ToolStripDropDownItem)i).DropDownItems) : new ToolStripItem[0]));
        }

        private static IEnumerable<Control> Controls(Control root)
        {
            return root.Controls.Cast<Control>().SelectMany(c => new[] { c }.Concat(Controls(c)));
        }

        /// <summary>
        /// Starts the program and picks the project from the application menu's "Open Project" list.
        /// </summary>
        internal static MainFrame OpenProject(string project)
        {
            MainFrame frame = new MainFrame();
            new MainController(frame);
            frame.Show();
            List<ToolStripItem> menu = Controls(frame).OfType<ToolStrip>().SelectMany(s => Items(s.Items)).ToList();
            ((ToolStripDropDownItem)menu.First(i => i.Text == "\u2261")).ShowDropDown();
            menu = Controls(frame).OfType<ToolStrip>().SelectMany(s => Items(s.Items)).ToList();
            menu.First(i => i.Text == project).PerformClick();
            Application.DoEvents();
            return frame;
        }

        /// <summary>Clicks a ribbon tool as the user does, on the item that shows its caption.</summary>
        internal static void Click(MainFrame frame, string key)
        {
            string caption = frame._uiRibbonManager.Tools[key].SharedProps.Caption;
            Controls(frame).OfType<ToolStrip>().SelectMany(s => Items(s.Items)).First(i => i.Text == caption && !(i is ToolStripMenuItem)).PerformClick();
        }

        private static string Layout(MainFrame frame)
        {
            MemoryStream stream = new MemoryStream();
            frame._ultraDockManager.SaveAsXML(stream);
            return frame.Size + Encoding.UTF8.GetString(stream.ToArray());
        }

        [Fact]
        public void OpenProjectDocksTheGadgetFramesOfTheProject()
        {
            OnThreadOfItsOwn(() =>
            {
                MainFrame frame = OpenProject("DVM S");
                Assert.Equal(new[] { "Cycle", "Indoor Unit", "Outdoor Unit", "System" }, frame._ultraDockManager.ControlPanes.Select(p => p.Text).OrderBy(t => t));
                frame.Close();
            });
        }

        [Fact]
        public void RecordFileGivenToTheProgramPlaysIntoTheGadgetPanes()
        {
            // On the runner's thread, where the replay's worker posts its data. The program is made as Program makes it
            // from its command line, which may hold more than the file.
            AsProgram(() =>
            {
                Program.argstemp = new[] { Path.Combine(Application.StartupPath, "Samples", "DVMS.ndvr"), "extra" };
                typeof(Program).GetMethod("OnCreateMainForm", BindingFlags.NonPublic | BindingFlags.Instance).Invoke(new Program(), null);
                MainFrame frame = Program.MainFrame;
                frame.Show();
                Assert.True(WaitFor(() => Controls(frame).OfType<DataGridView>().SelectMany(g => g.Rows.Cast<DataGridViewRow>()).SelectMany(r => r.Cells.Cast<DataGridViewCell>()).Any(c => Convert.ToString(c.Value).EndsWith("kgf/cm\u00B2")), 20));
                frame.Close();
            });
        }

        [Fact]
        public void ANewTrendAfterTheLastOneClosedTakesOnlyTheZoomBoundsEnteredForIt()
        {
            OnThreadOfItsOwn(() =>
            {
                MainFrame frame = OpenProject("DVM S");
                Action<string, string> enter = (key, text) =>
                {
                    Infragistics.Win.UltraWinToolbars.TextBoxTool box = (Infragistics.Win.UltraWinToolbars.TextBoxTool)frame._uiRibbonManager.Tools[key];
                    box.Text = text;
                    typeof(Infragistics.Win.UltraWinToolbars.ToolBase).GetMethod("RaiseExitEditMode", BindingFlags.NonPublic | BindingFlags.Instance).Invoke(box, null);
                };
                Click(frame, "New Trend");
                enter("ZoomTop", "50");
                enter("ZoomBottom", "10");
                DockableControlPane chart = frame._ultraDockManager.ControlPanes.Cast<DockableControlPane>().Single(p => p.Control is ITrendView);
                typeof(DockableControlPane).GetMethod("CloseByUser", BindingFlags.NonPublic | BindingFlags.Instance).Invoke(chart, null);

                Click(frame, "New Trend");
                enter("ZoomBottom", "10");
                Click(frame, "ApplyBoundary");
                // The new chart's value axis starts at 10 and keeps no top of the closed one.
                Dundas.Charting.WinControl.AxisDataView view = Controls(frame).OfType<Dundas.Charting.WinControl.Chart>().Single().ChartAreas[0].AxisY.View;
                Assert.Equal(double.NaN, (double)typeof(Dundas.Charting.WinControl.AxisDataView).GetField("Max", BindingFlags.NonPublic | BindingFlags.Instance).GetValue(view));
                frame.Close();
            });
        }

        [Fact]
        public void ClosingSavesTheLayoutThatTheNextOpenRestores()
        {
            string saved = null;
            OnThreadOfItsOwn(() =>
            {
                MainFrame frame = OpenProject("DVM S");
                frame._ultraDockManager.DockControlPane(frame._ultraDockManager.ControlPanes["ID_DVMS_CYCLE"], DateTime.Now.Second % 2 == 0 ? DockedLocation.DockedRight : DockedLocation.DockedBottom);
                frame.Size = new System.Drawing.Size(900 + DateTime.Now.Millisecond % 100, 700);
                saved = Layout(frame);
                frame.Close();
            });
            OnThreadOfItsOwn(() =>
            {
                MainFrame frame = OpenProject("DVM S");
                Assert.Equal(saved, Layout(frame));
                frame.Close();
            });
        }
    }
}
