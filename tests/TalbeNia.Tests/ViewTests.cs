/*
 * Tests of two views. One opens the test-run result dialog for a project started with no reachable
 * port and reads which grid rows are hidden. The other feeds values to a trend view and checks the
 * chart's value axis and the text bands on it.
 */
using System;
using System.Linq;
using Dundas.Charting.WinControl;
using Infragistics.Win.UltraWinGrid;
using TalbeNia.Service;
using TalbeNia.Shared;
using TalbeNia.View;
using Xunit;

namespace TalbeNia.Tests
{
    public class ViewTests
    {
        [Fact]
        public void TestRunResultHidesTheRowsOfOtherModelsAndOfAMonoUnit()
        {
            // Initialize comes first so that ConfigService can look up the project that
            // StartProject then uses.
            ServiceManager.Initialize();
            ServiceManager.CurrentProject = ServiceManager.ConfigService.GetProjectByKey("DVM S");
            // No port is there, so no unit is found; the report data of the project is set up all the same.
            ServiceManager.StartProject(CommunicationType.RS485, 250);
            using (TestRunResultDialog dialog = new TestRunResultDialog())
            {
                dialog.Show();
                // Rows are matched by the text of their InspectFactor cell, and the expected list
                // follows grid order.
                var hidden = dialog._testRunResultGrid._ultraGrid.DisplayLayout.Rows.Cast<UltraGridRow>()
                    .Where(row => row.Hidden).Select(row => row.Cells["InspectFactor"].Value.ToString()).ToList();

                Assert.Equal(new[] { "TestRun_Factor_RunComp1", "TestRun_Factor_RunComp2", "TestRun_Factor_RunComp3",
                    "TestRun_Factor_CurrentComp3", "TestRun_Factor_HighPressure", "TestRun_Factor_LowPressure", "TestRun_Factor_HotGasValve",
                    "TestRun_Factor_OilGasValve", "TestRun_Factor_LiquidValve", "TestRun_Factor_PwmValve", "TestRun_Factor_TwSensor" }, hidden);
            }
            // EndProject closes the project started above.
            ServiceManager.EndProject();
        }

        /// <summary>
        /// Assigning HoldingDataEntity is how a gadget receives a value, and the trend view reacts
        /// to it, as the axis checks show. A NaN number paired with a text marks a value that has
        /// only text.
        /// </summary>
        private static void Receive(GadgetEntity entity, double number, string text)
        {
            entity.HoldingDataEntity = new DataEntity { ID = "VAR_test", NumericValue = number, TextValue = text, TimeStamp = DateTime.Now };
        }

        [Fact]
        public void TrendWidensTheValueAxisAndSharesItAmongTextSeries()
        {
            using (TrendViewUI trend = new TrendViewUI())
            {
                GadgetEntity pressure = new GadgetEntity(new DisplayKEY(0x100000, "VAR_out_pressure"), null, false) { Name = "Pressure" };
                GadgetEntity mode = new GadgetEntity(new DisplayKEY(0x200000, "ENUM_in_mode"), null, false) { Name = "Mode" };
                trend.GadgetEntities.Add(pressure);
                trend.GadgetEntities.Add(mode);
                ChartArea area = trend.Controls.OfType<Chart>().Single().ChartAreas[0];

                // Two numeric points of 20 and 30 give an axis of 13 to 32. The text-only mode
                // series gets one band label spanning that whole range.
                Receive(pressure, 20, "20");
                Receive(mode, double.NaN, "Cool");
                Receive(pressure, 30, "30");

                Assert.Equal(13, area.AxisY.Minimum);
                Assert.Equal(32, area.AxisY.Maximum);
                CustomLabel band = area.AxisY.CustomLabels.Single();
                Assert.Equal(new object[] { mode.FullName, 13.0, 32.0 }, new object[] { band.Text, band.From, band.To });

                // A plotted value that turns to text (a sensor reading N/A) makes its series a text one with a band of its own.
                Receive(pressure, double.NaN, "N/A");
                Assert.Equal(new[] { mode.FullName, pressure.FullName }, area.AxisY.CustomLabels.Select(label => label.Text));
            }
        }
    }
}
