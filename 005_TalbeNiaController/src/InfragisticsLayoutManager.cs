/*
 * Builds per-user layout file paths from the current project's display rule path, then saves,
 * loads and resets the docked window layout and the trend views. Each path takes the part of the
 * rule path from "\Projects" onward and places it under MyDocuments\S-NET pro2\Setting.
 * ReplaceFileExtention then swaps its extension, and the user layout path also gets a culture-name
 * folder. A user layout is read back only together with its trend layout, and its first line holds
 * the frame size that OpenFileLayoutInfo restores before loading the dock XML.
 * ServiceManager.CurrentProject must be set before any of these calls.
 */
using System;
using System.Text;
using System.IO;
using TalbeNia.Shared;
using TalbeNia.Service;

using TalbeNia.Controller;
using System.Diagnostics;
using System.Globalization;

namespace TalbeNia.Controller
{
	internal static class InfragisticsLayoutManager
	{
		public static void OpenLayout(TrendController trendController, TalbeNia.View.MainFrame mainFrame)
		{
			string filename = string.Empty;

			// drdr-3960
			// 프로젝트에 따라 저장위치를 변경한다.
			int nameindex = ServiceManager.CurrentProject.DisplayRulePath.IndexOf("\\Projects");
			// For a rule path like C:\App\Projects\A\rule.abc, addPath is "\Projects\A\rule.abc";
			// a path without "\Projects" makes IndexOf return -1 and Substring throw.
			String addPath = ServiceManager.CurrentProject.DisplayRulePath.Substring(nameindex);
			// serializeDirectory still ends in the rule file's name, so it is a file path whose
			// extension the later calls replace.
			String serializeDirectory = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) + "\\S-NET pro2\\Setting" + addPath;

			// GUI Language
			CultureInfo localeLanguage = ConfigurationRegistry.GetLocaleRegistry("Software\\S-NET pro2\\Locale");

			string trendPath = ReplaceFileExtention(serializeDirectory, DataFileType.TrendLayout);

			string userPath = ReplaceFileExtention(serializeDirectory, DataFileType.UserLayout);
			int deviceindex = userPath.LastIndexOf("\\");
			string dirPath = userPath.Substring(0, deviceindex);
			string userName = userPath.Substring(deviceindex + 1, userPath.Length - deviceindex - 1);
			// Inserts the culture folder before the file name, so ...\A\rule.<user ext> becomes
			// ...\A\en-US\rule.<user ext>; the trend layout path gets no such folder.
			userPath = dirPath + "\\" + localeLanguage.ToString() + "\\" + userName;


			// drdr-3960
			// 로딩을 위한 MasterLayout Path
			string masterLayoutFullpath = ServiceManager.CurrentProject.DisplayRulePath;
			int index = masterLayoutFullpath.LastIndexOf("\\");
			string masterLayoutDirPath = masterLayoutFullpath.Substring(0, index);
			// The length Length - index - 5 drops the backslash and the last four characters, so
			// "rule.abc" gives "rule" and the result is <dir>\<culture>\rule.mly.
			string masterLayoutFilename = masterLayoutFullpath.Substring(index + 1, masterLayoutFullpath.Length - index - 5);
			masterLayoutFullpath = masterLayoutDirPath + "\\" + localeLanguage.ToString() + "\\" + masterLayoutFilename + ".mly";
			ServiceManager.CurrentProject.MasterLayOutPath = masterLayoutFullpath;

			// 사용자유저가 지정한 Trend, UserLayout이 모두 존재할 경우 해당 파일로 Layout구성
			if (File.Exists(trendPath) && File.Exists(userPath))
			{
				Debug.WriteLine("Layout LOAD " + userPath);
				trendController.Deserialize(trendPath);
				OpenFileLayoutInfo(mainFrame, userPath);
			}
			else // 사용자가 지정한 파일이 없을 경우 MasterLayout 양식으로 Layout구성
			{
				// 사용자가 저장한 폴더가 없으면 세팅 폴더 생성
				if (!Directory.Exists(serializeDirectory))
				{
					// Creates the folder that holds the layout files, since serializeDirectory
					// names a file rather than a folder.
					Directory.CreateDirectory(Path.GetDirectoryName(serializeDirectory));
				}

				// 기존 파일을 지운다
				if (File.Exists(trendPath)) File.Delete(trendPath);
				// Removing a lone leftover file keeps a mismatched trend/user pair from being
				// loaded on a later open.
				if (File.Exists(userPath)) File.Delete(userPath);

				if (File.Exists(masterLayoutFullpath))
				{
					// The master layout goes through the same reader, so its first line is parsed
					// as the frame size too.
					OpenFileLayoutInfo(mainFrame, masterLayoutFullpath);
				}
			}
		}

		public static void SaveMasterLayout(TalbeNia.View.MainFrame mainFrame)
		{
			Debug.Assert(ServiceManager.CurrentProject != null);

			string masterLayoutFullpath = null;

			// drdr-4104
			FileStream fs = null;

			// drdr-3960
			// 프로젝트에 따라 저장위치를 변경한다.
			int nameindex = ServiceManager.CurrentProject.DisplayRulePath.IndexOf("\\Projects");
			String addPath = ServiceManager.CurrentProject.DisplayRulePath.Substring(nameindex);
			String serializeDirectory = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) + "\\S-NET pro2\\Setting" + addPath;
			// 사용자가 저장한 폴더가 없으면 세팅 폴더 생성
			if (!Directory.Exists(serializeDirectory))
			{
				Directory.CreateDirectory(Path.GetDirectoryName(serializeDirectory));
			}

			masterLayoutFullpath = ReplaceFileExtention(serializeDirectory, DataFileType.MasterLayout);

			// FileMode.Create truncates any earlier master layout; this file holds only the dock
			// XML, with no size line.
			fs = new FileStream(masterLayoutFullpath, FileMode.Create, FileAccess.ReadWrite, FileShare.None);

			mainFrame._ultraDockManager.SaveAsXML(fs);

			fs.Close();
		}

		public static void SaveLayout(TalbeNia.View.MainFrame mainFrame, TrendController trendController)
		{
			Debug.Assert(ServiceManager.CurrentProject != null);
			// Panes already removed (a disconnect) leave nothing to save; the saved layout is kept.
			if (mainFrame._ultraDockManager.ControlPanes.Count == 0) return;

			string trendFullpath = null;
			string userFullpath = null;

			FileStream fs = null;

			CultureInfo localeLanguage = TalbeNia.Shared.ConfigurationRegistry.GetLocaleRegistry("Software\\S-NET pro2\\Locale");

			try
			{
				// drdr-3960
				// 프로젝트에 따라 저장위치를 변경한다.
				int nameindex = ServiceManager.CurrentProject.DisplayRulePath.IndexOf("\\Projects");
				string addPath = ServiceManager.CurrentProject.DisplayRulePath.Substring(nameindex);
				string serializeDirectory = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) + "\\S-NET pro2\\Setting" + addPath;

				Debug.WriteLine("Layout SAVE " + serializeDirectory);

				// draw trend layout save
				trendFullpath = ReplaceFileExtention(serializeDirectory, DataFileType.TrendLayout);
				trendController.Serialize(trendFullpath);

				// user layout save

                userFullpath = ReplaceFileExtention(serializeDirectory, DataFileType.UserLayout);
                int fileindex = userFullpath.LastIndexOf("\\");
                string userDirPath = userFullpath.Substring(0, fileindex);
                string userfileName = userFullpath.Substring(fileindex + 1, userFullpath.Length - fileindex - 1);
                // The culture folder here comes from LocalText._currentCultureInfo, while
                // OpenLayout uses the registry locale, so a saved layout is found on open only
                // when both name the same culture.
                userFullpath = userDirPath + "\\" + LocalText._currentCultureInfo.ToString() + "\\" + userfileName;

                // 사용자가 저장한 폴더가 없으면 세팅 폴더 생성
                if (!Directory.Exists(userFullpath))
				{
                    Directory.CreateDirectory(Path.GetDirectoryName(userFullpath));
				}

				fs = new FileStream(userFullpath, FileMode.Create, FileAccess.ReadWrite, FileShare.None);

				// The size line is an XML comment such as "<!--ProgramSize(1024,768)-->", so
				// LoadFromXML can read the whole file while OpenFileLayoutInfo reads just this
				// first line.
				string programSizeString = "<!--ProgramSize(" + mainFrame.Size.Width.ToString() + "," + mainFrame.Size.Height.ToString() + ")-->\r\n";
				UTF8Encoding utf8Encoding = new UTF8Encoding();
				byte[] programSizeBuffer = utf8Encoding.GetBytes(programSizeString);
				fs.Position = 0;
				fs.Write(programSizeBuffer, 0, programSizeBuffer.Length);

				mainFrame._ultraDockManager.SaveAsXML(fs);
			}
			catch
			{
				// On any failure both files are removed and the exception is not rethrown, so
				// OpenLayout, which needs both files, falls back to the master layout.
				if (File.Exists(trendFullpath)) File.Delete(trendFullpath);
				if (File.Exists(userFullpath)) File.Delete(userFullpath);
			}
            finally
            {
                if(fs != null) fs.Close();
            }
		}
		public static void Reset(TalbeNia.View.MainFrame mainFrame, TrendController trendController)
		{
			if (ServiceManager.CurrentProject != null)
			{
				int nameindex = ServiceManager.CurrentProject.DisplayRulePath.IndexOf("\\Projects");
				String addPath = ServiceManager.CurrentProject.DisplayRulePath.Substring(nameindex);
				String serializeDirectory = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) + "\\S-NET pro2\\Setting" + addPath;

				string fullpath = "";

				string filepath;
				filepath = ReplaceFileExtention(serializeDirectory, DataFileType.UserLayout);
				if (File.Exists(filepath))
				{
					File.Delete(filepath);
				}

				filepath = ReplaceFileExtention(serializeDirectory, DataFileType.TrendLayout);
				if (File.Exists(filepath))
				{
					File.Delete(filepath);
				}
				trendController.ClearTrendViews();

				if (File.Exists(fullpath))
				{
					OpenFileLayoutInfo(mainFrame, fullpath);
				}
				else
				{
					// The frame is reinitialized and the display service restarted from the rule
					// path, so the units below are added to fresh panes.
					mainFrame.Initialize();
					ServiceManager.DisplayService.Start(ServiceManager.CurrentProject.DisplayRulePath);
					// The units already known are shown again in the new panes, as the first model
					// report of a control unit shows them.
					if (ServiceManager.ControlLayerService.SelectedControlUnit != null)
					{
						foreach (ControlUnit unit in ServiceManager.ControlLayerService.ControlUnits.Values)
							ServiceManager.DisplayService.AddContent(new DeviceUnit(unit.Address), true);
						// Once all units are re-added, the selected unit's device units are parsed
						// and the reserved-word totals and summary table are refreshed.
						ServiceManager.DeviceUnitService.ParseDeviceUnits(ServiceManager.ControlLayerService.SelectedControlUnit.Address);
						ServiceManager.ReservedWordService.UpdateTotalIndoors();
						ServiceManager.ReservedWordService.updateSummaryTable();
					}
				}
			}
		}

		private static void OpenFileLayoutInfo(TalbeNia.View.MainFrame mainFrame, string layoutFile)
		{
			FileStream fs = null;
			try
			{
				fs = new FileStream(layoutFile, FileMode.Open, FileAccess.Read, FileShare.Read);
				if (fs == null)
				{
					return;
				}

				StreamReader sr = new StreamReader(fs);

				// StreamReader reads ahead into a buffer, so the position is reset to 0 and
				// LoadFromXML reads the file from its start, size comment included.
				string sizeString = sr.ReadLine();
				fs.Position = 0;

				// If the size line cannot be parsed, the exception skips LoadFromXML and the empty
				// catch leaves the frame and panes unchanged.
				RestoreMainFrameSize(mainFrame, sizeString);
				mainFrame._ultraDockManager.LoadFromXML(fs);

			}
			catch
			{
			}
			finally
			{
				if (fs != null) fs.Close();

			}
		}



		private static void RestoreMainFrameSize(TalbeNia.View.MainFrame mainFrame, string sizeString)
		{
			int p1 = sizeString.IndexOf("(") + 1;
			int p2 = sizeString.IndexOf(",");

			// For "<!--ProgramSize(1024,768)-->", p1 points past "(" and p2 at ",", giving width
			// "1024"; p3 is the index before ")", so height is the "768" between them.
			string width = sizeString.Substring(p1, p2 - p1);
			int p3 = sizeString.IndexOf(")") - 1;
			string height = sizeString.Substring(p2 + 1, p3 - p2);

			int w = int.Parse(width);
			int h = int.Parse(height);

            mainFrame.Size = new System.Drawing.Size(w, h);
		}

		private static string ReplaceFileExtention(string fileName, DataFileType fileType)
		{
			int pointIndex;
			// The last dot anywhere in the path is used, so "rule.abc" becomes "rule." plus the
			// new extension; a path with no dot just has the extension appended.
			if ( (pointIndex = fileName.LastIndexOf('.')) != -1 )
			{
				fileName = fileName.Substring(0, pointIndex);
			}
			fileName = fileName + "." + fileType.GetFileExtension();
			return fileName;
		}
	}
}
