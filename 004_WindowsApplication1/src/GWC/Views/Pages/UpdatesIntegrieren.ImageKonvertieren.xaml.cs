/*
 * Looks for sources\Install.wim, .esd or .swm on drives D to Z and for install.wim or install.esd
 * under DVD\sources in the folder read from registry value Ziel, then sets cmb_Quelle and
 * lbl_Image to match. It also converts between install.wim and install.esd and mounts an image,
 * passing the path of dism.exe to helper calls. Controls hold the shared state: lbl_Image.Content
 * is set by the refresh handler and by a finished wim-to-esd run, and the conversion and mount
 * handlers read it back as a source path. slr_Index supplies the image index to all three of those
 * handlers. Each of them disables its own button, sets the main window's taskbar progress to
 * indeterminate, awaits the work on Task.Run and restores both when the work returns. Caught
 * errors are either ignored or written to the Windows event log and shown as toasts with
 * translated texts.
 */
using System;
using System.Collections;
using System.Diagnostics;
using System.IO;
using System.Threading.Tasks;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Media;
using System.Windows.Shell;
using LangNET6;

using Microsoft.Toolkit.Uwp.Notifications;

using Wpf.Ui.Controls;

using Application = System.Windows.Application;
using Button = Wpf.Ui.Controls.Button;
using ComboBox = System.Windows.Controls.ComboBox;
using Grid = System.Windows.Controls.Grid;
using Label = System.Windows.Controls.Label;
using MessageBox = System.Windows.MessageBox;
using Slider = System.Windows.Controls.Slider;

namespace GWC.Views.Pages;

/// <summary>
///     Interaction logic for UpdatesIntegrieren.xaml
/// </summary>
public partial class UpdatesIntegrieren : INavigableView<ViewModels.Pages.Updates_integrieren>
{
	/// <summary>
	/// Refreshes the source choice and the image label from disk. Later checks override earlier
	/// ones, so step order decides the result: a setup image on a drive gives cmb_Quelle index 1,
	/// none gives index 0, and an install.wim or install.esd under Ziel\DVD\sources gives index 2
	/// whatever the drives hold.
	/// </summary>
	private void btn_Kopieren_Auffrischen_Click(object sender, RoutedEventArgs e)
	{
		string sprachediesessystem = string.Empty;
		// The returned language string is paired with a numeric text id in every
		// TranslationNET6.GetText call below.
		sprachediesessystem = Klassen.Tool.SpracheDiesesSystem();

		// There are 69 candidates, drives D through Z for each of three extensions, grouped by
		// extension. The loop keeps the last existing match, so any .swm beats any .esd, an .esd
		// beats a .wim, and within one extension the later drive letter wins. Example: with
		// D:\sources\Install.wim and E:\sources\Install.esd both present, pfadimage ends as the E:
		// .esd path.
		ArrayList searchlist = new ArrayList
		{
			"D:" + Path.DirectorySeparatorChar + "sources" + Path.DirectorySeparatorChar + "Install.wim",
			"E:" + Path.DirectorySeparatorChar + "sources" + Path.DirectorySeparatorChar + "Install.wim",
			"F:" + Path.DirectorySeparatorChar + "sources" + Path.DirectorySeparatorChar + "Install.wim",
			"G:" + Path.DirectorySeparatorChar + "sources" + Path.DirectorySeparatorChar + "Install.wim",
			"H:" + Path.DirectorySeparatorChar + "sources" + Path.DirectorySeparatorChar + "Install.wim",
			"I:" + Path.DirectorySeparatorChar + "sources" + Path.DirectorySeparatorChar + "Install.wim",
			"J:" + Path.DirectorySeparatorChar + "sources" + Path.DirectorySeparatorChar + "Install.wim",
			"K:" + Path.DirectorySeparatorChar + "sources" + Path.DirectorySeparatorChar + "Install.wim",
			"L:" + Path.DirectorySeparatorChar + "sources" + Path.DirectorySeparatorChar + "Install.wim",
			"M:" + Path.DirectorySeparatorChar + "sources" + Path.DirectorySeparatorChar + "Install.wim",
			"N:" + Path.DirectorySeparatorChar + "sources" + Path.DirectorySeparatorChar + "Install.wim",
			"O:" + Path.DirectorySeparatorChar + "sources" + Path.DirectorySeparatorChar + "Install.wim",
			"P:" + Path.DirectorySeparatorChar + "sources" + Path.DirectorySeparatorChar + "Install.wim",
			"Q:" + Path.DirectorySeparatorChar + "sources" + Path.DirectorySeparatorChar + "Install.wim",
			"R:" + Path.DirectorySeparatorChar + "sources" + Path.DirectorySeparatorChar + "Install.wim",
			"S:" + Path.DirectorySeparatorChar + "sources" + Path.DirectorySeparatorChar + "Install.wim",
			"T:" + Path.DirectorySeparatorChar + "sources" + Path.DirectorySeparatorChar + "Install.wim",
			"U:" + Path.DirectorySeparatorChar + "sources" + Path.DirectorySeparatorChar + "Install.wim",
			"V:" + Path.DirectorySeparatorChar + "sources" + Path.DirectorySeparatorChar + "Install.wim",
			"W:" + Path.DirectorySeparatorChar + "sources" + Path.DirectorySeparatorChar + "Install.wim",
			"X:" + Path.DirectorySeparatorChar + "sources" + Path.DirectorySeparatorChar + "Install.wim",
			"Y:" + Path.DirectorySeparatorChar + "sources" + Path.DirectorySeparatorChar + "Install.wim",
			"Z:" + Path.DirectorySeparatorChar + "sources" + Path.DirectorySeparatorChar + "Install.wim",

			"D:" + Path.DirectorySeparatorChar + "sources" + Path.DirectorySeparatorChar + "Install.esd",
			"E:" + Path.DirectorySeparatorChar + "sources" + Path.DirectorySeparatorChar + "Install.esd",
			"F:" + Path.DirectorySeparatorChar + "sources" + Path.DirectorySeparatorChar + "Install.esd",
			"G:" + Path.DirectorySeparatorChar + "sources" + Path.DirectorySeparatorChar + "Install.esd",
			"H:" + Path.DirectorySeparatorChar + "sources" + Path.DirectorySeparatorChar + "Install.esd",
			"I:" + Path.DirectorySeparatorChar + "sources" + Path.DirectorySeparatorChar + "Install.esd",
			"J:" + Path.DirectorySeparatorChar + "sources" + Path.DirectorySeparatorChar + "Install.esd",
			"K:" + Path.DirectorySeparatorChar + "sources" + Path.DirectorySeparatorChar + "Install.esd",
			"L:" + Path.DirectorySeparatorChar + "sources" + Path.DirectorySeparatorChar + "Install.esd",
			"M:" + Path.DirectorySeparatorChar + "sources" + Path.DirectorySeparatorChar + "Install.esd",
			"N:" + Path.DirectorySeparatorChar + "sources" + Path.DirectorySeparatorChar + "Install.esd",
			"O:" + Path.DirectorySeparatorChar + "sources" + Path.DirectorySeparatorChar + "Install.esd",
			"P:" + Path.DirectorySeparatorChar + "sources" + Path.DirectorySeparatorChar + "Install.esd",
			"Q:" + Path.DirectorySeparatorChar + "sources" + Path.DirectorySeparatorChar + "Install.esd",
			"R:" + Path.DirectorySeparatorChar + "sources" + Path.DirectorySeparatorChar + "Install.esd",
			"S:" + Path.DirectorySeparatorChar + "sources" + Path.DirectorySeparatorChar + "Install.esd",
			"T:" + Path.DirectorySeparatorChar + "sources" + Path.DirectorySeparatorChar + "Install.esd",
			"U:" + Path.DirectorySeparatorChar + "sources" + Path.DirectorySeparatorChar + "Install.esd",
			"V:" + Path.DirectorySeparatorChar + "sources" + Path.DirectorySeparatorChar + "Install.esd",
			"W:" + Path.DirectorySeparatorChar + "sources" + Path.DirectorySeparatorChar + "Install.esd",
			"X:" + Path.DirectorySeparatorChar + "sources" + Path.DirectorySeparatorChar + "Install.esd",
			"Y:" + Path.DirectorySeparatorChar + "sources" + Path.DirectorySeparatorChar + "Install.esd",
			"Z:" + Path.DirectorySeparatorChar + "sources" + Path.DirectorySeparatorChar + "Install.esd",

			"D:" + Path.DirectorySeparatorChar + "sources" + Path.DirectorySeparatorChar + "Install.swm",
			"E:" + Path.DirectorySeparatorChar + "sources" + Path.DirectorySeparatorChar + "Install.swm",
			"F:" + Path.DirectorySeparatorChar + "sources" + Path.DirectorySeparatorChar + "Install.swm",
			"G:" + Path.DirectorySeparatorChar + "sources" + Path.DirectorySeparatorChar + "Install.swm",
			"H:" + Path.DirectorySeparatorChar + "sources" + Path.DirectorySeparatorChar + "Install.swm",
			"I:" + Path.DirectorySeparatorChar + "sources" + Path.DirectorySeparatorChar + "Install.swm",
			"J:" + Path.DirectorySeparatorChar + "sources" + Path.DirectorySeparatorChar + "Install.swm",
			"K:" + Path.DirectorySeparatorChar + "sources" + Path.DirectorySeparatorChar + "Install.swm",
			"L:" + Path.DirectorySeparatorChar + "sources" + Path.DirectorySeparatorChar + "Install.swm",
			"M:" + Path.DirectorySeparatorChar + "sources" + Path.DirectorySeparatorChar + "Install.swm",
			"N:" + Path.DirectorySeparatorChar + "sources" + Path.DirectorySeparatorChar + "Install.swm",
			"O:" + Path.DirectorySeparatorChar + "sources" + Path.DirectorySeparatorChar + "Install.swm",
			"P:" + Path.DirectorySeparatorChar + "sources" + Path.DirectorySeparatorChar + "Install.swm",
			"Q:" + Path.DirectorySeparatorChar + "sources" + Path.DirectorySeparatorChar + "Install.swm",
			"R:" + Path.DirectorySeparatorChar + "sources" + Path.DirectorySeparatorChar + "Install.swm",
			"S:" + Path.DirectorySeparatorChar + "sources" + Path.DirectorySeparatorChar + "Install.swm",
			"T:" + Path.DirectorySeparatorChar + "sources" + Path.DirectorySeparatorChar + "Install.swm",
			"U:" + Path.DirectorySeparatorChar + "sources" + Path.DirectorySeparatorChar + "Install.swm",
			"V:" + Path.DirectorySeparatorChar + "sources" + Path.DirectorySeparatorChar + "Install.swm",
			"W:" + Path.DirectorySeparatorChar + "sources" + Path.DirectorySeparatorChar + "Install.swm",
			"X:" + Path.DirectorySeparatorChar + "sources" + Path.DirectorySeparatorChar + "Install.swm",
			"Y:" + Path.DirectorySeparatorChar + "sources" + Path.DirectorySeparatorChar + "Install.swm",
			"Z:" + Path.DirectorySeparatorChar + "sources" + Path.DirectorySeparatorChar + "Install.swm"
		};
		string pfadimage = string.Empty;
		// Every candidate is probed, even after a hit. File.Exists returns false for a drive
		// letter that does not exist, so absent drives raise no error.
		foreach (string searchlistitem in searchlist)
		{
			if (File.Exists(searchlistitem))
			{
				pfadimage = searchlistitem;
			}
		}

		string pfadwindowsimage = string.Empty;
		// This branch runs when the drive scan found an image; the checks further down can still
		// override the selection with index 2.
		if ((pfadimage != string.Empty) || (pfadimage != ""))
		{
			try
			{
				// FindName returns null when no element has that name; GetType then throws and the
				// empty catch leaves the selection unchanged. The exact type comparison also skips
				// any control derived from ComboBox.
				object cmb_Quelle_gefunden = FindName("cmb_Quelle");
				if (cmb_Quelle_gefunden.GetType() == typeof(ComboBox))
				{
					((ComboBox)cmb_Quelle_gefunden).SelectedIndex = 1;
				}
			}
			catch (Exception)
			{
			}
		}
		else
		{
			// With no image found on any drive, lbl_Pfad shows translated text 1553 and the combo
			// falls back to index 0.
			lbl_Pfad.Content = TranslationNET6.GetText(sprachediesessystem, 1553);
			try
			{
				object cmb_Quelle_gefunden = FindName("cmb_Quelle");
				if (cmb_Quelle_gefunden.GetType() == typeof(ComboBox))
				{
					((ComboBox)cmb_Quelle_gefunden).SelectedIndex = 0;
				}
			}
			catch (Exception)
			{
			}
		}

		// If RegLesen returns null, GetFullPath throws ArgumentNullException here, outside any
		// try, and the rest of the refresh is skipped.
		pfadwindowsimage = Path.Combine(Path.GetFullPath(Klassen.Tool.RegLesen("SOFTWARE\\Solvaren\\GWC.NET", "Ziel")!), "DVD\\sources\\install.wim");
		if (File.Exists(pfadwindowsimage))
		{
			try
			{
				object cmb_Quelle_gefunden = FindName("cmb_Quelle");
				if (cmb_Quelle_gefunden.GetType() == typeof(ComboBox))
				{
					((ComboBox)cmb_Quelle_gefunden).SelectedIndex = 2;
				}
			}
			catch (Exception)
			{
			}
		}

		// Same test for install.esd. Either file on its own is enough for index 2.
		pfadwindowsimage = Path.Combine(Path.GetFullPath(Klassen.Tool.RegLesen("SOFTWARE\\Solvaren\\GWC.NET", "Ziel")!), "DVD\\sources\\install.esd");
		if (File.Exists(pfadwindowsimage))
		{
			try
			{
				object cmb_Quelle_gefunden = FindName("cmb_Quelle");
				if (cmb_Quelle_gefunden.GetType() == typeof(ComboBox))
				{
					((ComboBox)cmb_Quelle_gefunden).SelectedIndex = 2;
				}
			}
			catch (Exception)
			{
			}
		}

		// When Ziel\DVD is absent, the label shows translated text 1557 and keeps its current
		// brush, because only the branches that find an image set Foreground.
		if (!Directory.Exists(Klassen.Tool.RegLesen("SOFTWARE\\Solvaren\\GWC.NET", "Ziel") + Path.DirectorySeparatorChar + "DVD"))
		{
			lbl_Image.Content = TranslationNET6.GetText(sprachediesessystem, 1557);
		}

		if (File.Exists(Path.Combine(Klassen.Tool.RegLesen("SOFTWARE\\Solvaren\\GWC.NET", "Ziel")!, "DVD" + Path.DirectorySeparatorChar + "sources" + Path.DirectorySeparatorChar + "install.wim")))
		{
			// Shows the normalized full path in the tertiary text brush from the application
			// resources. The explicit cast throws if that resource holds another brush type.
			lbl_Image.Content = Path.GetFullPath(Path.Combine(Klassen.Tool.RegLesen("SOFTWARE\\Solvaren\\GWC.NET", "Ziel")!, "DVD" + Path.DirectorySeparatorChar + "sources" + Path.DirectorySeparatorChar + "install.wim"));
			lbl_Image.Foreground = (SolidColorBrush)Application.Current.Resources["TextFillColorTertiaryBrush"];
		}

		if (File.Exists(Path.Combine(Klassen.Tool.RegLesen("SOFTWARE\\Solvaren\\GWC.NET", "Ziel")!, "DVD" + Path.DirectorySeparatorChar + "sources" + Path.DirectorySeparatorChar + "install.esd")))
		{
			// This runs after the .wim check, so when both files exist the label ends on
			// install.esd, which is the path the other handlers then read.
			lbl_Image.Content = Path.GetFullPath(Path.Combine(Klassen.Tool.RegLesen("SOFTWARE\\Solvaren\\GWC.NET", "Ziel")!, "DVD" + Path.DirectorySeparatorChar + "sources" + Path.DirectorySeparatorChar + "install.esd"));
			lbl_Image.Foreground = (SolidColorBrush)Application.Current.Resources["TextFillColorTertiaryBrush"];
		}
	}

	/// <summary>
	/// Converts the chosen index of the label's image into "Ziel\DVD\sources\install.esd" with DISM
	/// on a worker thread, then deletes the source image. Only install.wim has to exist; the source
	/// path comes from lbl_Image, or is install.wim when lbl_Image names the target .esd.
	/// </summary>
	private async void btn_Image_zu_esd_konvertieren_Click(object sender, RoutedEventArgs e)
	{
		string sprachediesessystem = string.Empty;
		sprachediesessystem = Klassen.Tool.SpracheDiesesSystem();
		// When install.wim is missing, the handler only shows a toast built from texts 97 and 1565
		// and leaves the UI untouched.
		if (File.Exists(Path.GetFullPath(Klassen.Tool.RegLesen("SOFTWARE\\Solvaren\\GWC.NET", "Ziel")! + Path.DirectorySeparatorChar + "DVD" + Path.DirectorySeparatorChar + "sources" + Path.DirectorySeparatorChar + "install.wim")) == false)
		{
			new ToastContentBuilder().AddArgument("action", "viewConversation").AddArgument("conversationId", 9813).AddText(TranslationNET6.GetText(sprachediesessystem, 97)).AddText(TranslationNET6.GetText(sprachediesessystem, 1565)).Show();
		}
		else
		{
			Window win = Application.Current.MainWindow;
			// The taskbar and the page progress bar go indeterminate before any work starts. The
			// success path and the conversion's catch both reset them.
			win.TaskbarItemInfo.ProgressState = TaskbarItemProgressState.Indeterminate;

			pgr_esd_erstellen.IsIndeterminate = true;
			// Fallback index, used when the slider lookup below fails.
			string _indeximage = "1";
			string _dism = Path.Combine(Environment.GetEnvironmentVariable("windir"), "system32\\dism.exe");
			string _pfadwim = (string)lbl_Image.Content;
			string _pfadesd = Path.GetFullPath(Klassen.Tool.RegLesen("SOFTWARE\\Solvaren\\GWC.NET", "Ziel") + Path.DirectorySeparatorChar + "DVD" + Path.DirectorySeparatorChar + "sources" + Path.DirectorySeparatorChar + "install.esd");
			// Both sides go through GetFullPath and are compared case-insensitively, so the
			// non-normalized path written to the label at the end of this method still matches on
			// a later click. Without this switch, source and target would be the same file, and
			// the File.Delete after the conversion would remove install.esd.
			if (string.Equals(Path.GetFullPath(_pfadwim), _pfadesd, StringComparison.OrdinalIgnoreCase))
			{
				_pfadwim = Path.GetFullPath(Klassen.Tool.RegLesen("SOFTWARE\\Solvaren\\GWC.NET", "Ziel") + Path.DirectorySeparatorChar + "DVD" + Path.DirectorySeparatorChar + "sources" + Path.DirectorySeparatorChar + "install.wim");
			}
			try
			{
				object slr_Index_gefunden = FindName("slr_Index");
				if (slr_Index_gefunden.GetType() == typeof(Slider))
				{
					// The slider value is a double. The cast truncates toward zero, so 3.7 becomes
					// 3 and Convert.ToString yields "3", the index string passed to the
					// conversion.
					double value = ((Slider)slr_Index_gefunden).Value;
					value = (int)value;
					_indeximage = Convert.ToString(value);
				}
			}
			catch (Exception excep)
			{
				// A failed lookup is logged at Information level and shown as a toast, but the
				// conversion still runs with the fallback index "1".
				EventLog.WriteEntry("Get WSUS Content .NET", excep.Message, EventLogEntryType.Information);
				new ToastContentBuilder().AddArgument("action", "viewConversation").AddArgument("conversationId", 9813).AddText(TranslationNET6.GetText(sprachediesessystem, 97)).AddText(excep.Message).Show();
			}

			try
			{
				// The button stays disabled while the awaited task runs, so a second click cannot
				// start a parallel conversion on the same files.
				object btn_Image_zu_esd_konvertieren_gefunden = FindName("btn_Image_zu_esd_konvertieren");
				if (btn_Image_zu_esd_konvertieren_gefunden.GetType() == typeof(Button))
				{
					((Button)btn_Image_zu_esd_konvertieren_gefunden).IsEnabled = false;
				}
			}
			catch (Exception excep)
			{
				EventLog.WriteEntry("Get WSUS Content .NET", excep.Message, EventLogEntryType.Information);
				new ToastContentBuilder().AddArgument("action", "viewConversation").AddArgument("conversationId", 9813).AddText(TranslationNET6.GetText(sprachediesessystem, 97)).AddText(excep.Message).Show();
			}

			try
			{
				// The conversion and the deletion run together on a thread-pool thread, and the
				// await resumes on the UI thread, where the label and button updates below must
				// run. The source file is deleted only when the conversion call returns without
				// throwing.
				await Task.Run(() =>
				{
					GWC_Functions.BGW_Funktionen.WIM_zu_ESD_konvertieren(_dism, _pfadwim, _pfadesd, _indeximage);
					File.Delete(@_pfadwim);
				});
			}
			catch (Exception excep)
			{
				// On failure the source image stays in place, the UI is restored and the method
				// returns early. The label therefore keeps its old path, and the esd-to-wim button
				// is not enabled.
				EventLog.WriteEntry("Get WSUS Content .NET", excep.Message, EventLogEntryType.Error);
				new ToastContentBuilder().AddArgument("action", "viewConversation").AddArgument("conversationId", 9813).AddText(TranslationNET6.GetText(sprachediesessystem, 97)).AddText(excep.Message).Show();
				pgr_esd_erstellen.IsIndeterminate = false;
				win.TaskbarItemInfo.ProgressState = TaskbarItemProgressState.None;
				// This pattern match also accepts a control derived from Button and yields false
				// on null, so unlike the GetType checks it cannot throw.
				if (FindName("btn_Image_zu_esd_konvertieren") is Button btn_nach_fehler)
				{
					btn_nach_fehler.IsEnabled = true;
				}
				return;
			}

			try
			{
				object btn_Image_zu_esd_konvertieren_gefunden = FindName("btn_Image_zu_esd_konvertieren");
				if (btn_Image_zu_esd_konvertieren_gefunden.GetType() == typeof(Button))
				{
					((Button)btn_Image_zu_esd_konvertieren_gefunden).IsEnabled = true;
				}
			}
			catch (Exception excep)
			{
				EventLog.WriteEntry("Get WSUS Content .NET", excep.Message, EventLogEntryType.Information);
				new ToastContentBuilder().AddArgument("action", "viewConversation").AddArgument("conversationId", 9813).AddText(TranslationNET6.GetText(sprachediesessystem, 97)).AddText(excep.Message).Show();
			}
			// The label now names the new .esd. The esd-to-wim and mount handlers read it next,
			// and on a later run of this handler the comparison near the start redirects the
			// source to install.wim.
			lbl_Image.Content = Path.Combine(Klassen.Tool.RegLesen("SOFTWARE\\Solvaren\\GWC.NET", "Ziel")!, "DVD" + Path.DirectorySeparatorChar + "sources" + Path.DirectorySeparatorChar + "install.esd");
			pgr_esd_erstellen.IsIndeterminate = false;
			// Progress is set to 100 only on success; the catch path leaves its value as it was.
			pgr_esd_erstellen.Progress = 100;
			win.TaskbarItemInfo.ProgressState = TaskbarItemProgressState.None;

			// Success is written to the event log at Information level with translated text 1559.
			EventLog.WriteEntry("Get WSUS Content .NET", TranslationNET6.GetText(sprachediesessystem, 1559), EventLogEntryType.Information);

			try
			{
				// Enables the reverse conversion now that install.esd exists. If the element is
				// missing or has another type, the empty catch ignores it.
				object btn_esd_zu_wim_konvertieren_gefunden = FindName("btn_esd_zu_wim_konvertieren");
				if (btn_esd_zu_wim_konvertieren_gefunden.GetType() == typeof(Button))
				{
					((Button)btn_esd_zu_wim_konvertieren_gefunden).IsEnabled = true;
				}
			}
			catch (Exception)
			{
			}

			// The success toast uses texts 1556 and 1559; 1559 is the same id as in the event log
			// entry above.
			new ToastContentBuilder().AddArgument("action", "viewConversation").AddArgument("conversationId", 9813).AddText(TranslationNET6.GetText(sprachediesessystem, 1556)).AddText(TranslationNET6.GetText(sprachediesessystem, 1559)).Show();
		}
	}

	/// <summary>
	/// Passes the install.wim path under Ziel, the path shown in lbl_Image, the slider index and
	/// Ziel\WSUS-Updates to ESD_zu_WIM_konvertieren on a worker thread. The check at the start
	/// requires install.esd under Ziel, but the source path is taken from the label.
	/// </summary>
	private async void btn_esd_zu_wim_konvertieren_Click(object sender, RoutedEventArgs e)
	{
		string sprachediesessystem = string.Empty;
		sprachediesessystem = Klassen.Tool.SpracheDiesesSystem();
		// Without install.esd under Ziel, only a toast with texts 97 and 1558 is shown and nothing
		// else runs.
		if (File.Exists(Path.GetFullPath(Klassen.Tool.RegLesen("SOFTWARE\\Solvaren\\GWC.NET", "Ziel")! + Path.DirectorySeparatorChar + "DVD" + Path.DirectorySeparatorChar + "sources" + Path.DirectorySeparatorChar + "install.esd")) == false)
		{
			new ToastContentBuilder().AddArgument("action", "viewConversation").AddArgument("conversationId", 9813).AddText(TranslationNET6.GetText(sprachediesessystem, 97)).AddText(TranslationNET6.GetText(sprachediesessystem, 1558)).Show();
		}
		else
		{
			// Same index rule as the other handlers: the slider value is truncated, and "1" is
			// used if the lookup throws. Here the failure is logged at Error level.
			string _indeximage = "1";
			try
			{
				object slr_Index_gefunden = FindName("slr_Index");
				if (slr_Index_gefunden.GetType() == typeof(Slider))
				{
					double value = ((Slider)slr_Index_gefunden).Value;
					value = (int)value;
					_indeximage = Convert.ToString(value);
				}
			}
			catch (Exception excep)
			{
				EventLog.WriteEntry("Get WSUS Content .NET", excep.Message, EventLogEntryType.Error);
				new ToastContentBuilder().AddArgument("action", "viewConversation").AddArgument("conversationId", 9813).AddText(TranslationNET6.GetText(sprachediesessystem, 97)).AddText(excep.Message).Show();
			}

			string _dism = Path.Combine(Environment.GetEnvironmentVariable("windir"), "system32\\dism.exe");
			string _pfadwim = Path.GetFullPath(Klassen.Tool.RegLesen("SOFTWARE\\Solvaren\\GWC.NET", "Ziel") + Path.DirectorySeparatorChar + "DVD" + Path.DirectorySeparatorChar + "sources" + Path.DirectorySeparatorChar + "install.wim");
			// The label content is used as it is, with no normalization and no check that it names
			// an .esd.
			string _pfadesd = (string)lbl_Image.Content;
			// The registry value is joined with a separator by concatenation and then normalized
			// by GetFullPath.
			string _pfadupdateverzeichnis = Path.GetFullPath(Klassen.Tool.RegLesen("SOFTWARE\\Solvaren\\GWC.NET", "Ziel") + Path.DirectorySeparatorChar + "WSUS-Updates");
			Window win = Application.Current.MainWindow;
			win.TaskbarItemInfo.ProgressState = TaskbarItemProgressState.Indeterminate;
			// Only the taskbar shows activity during this conversion; the page progress bar is not
			// touched.
			try
			{
				object btn_esd_zu_wim_konvertieren_gefunden = FindName("btn_esd_zu_wim_konvertieren");
				if (btn_esd_zu_wim_konvertieren_gefunden.GetType() == typeof(Button))
				{
					((Button)btn_esd_zu_wim_konvertieren_gefunden).IsEnabled = false;
				}
			}
			catch (Exception)
			{
			}

			try
			{
				// Unlike the wim-to-esd handler, a failure here does not return early. The catch
				// only logs and shows a toast, and the button and taskbar are restored below in
				// either case. No file is deleted, and the label is not changed afterwards.
				await Task.Run(() => GWC_Functions.BGW_Funktionen.ESD_zu_WIM_konvertieren(_dism, _pfadwim, _pfadesd, _indeximage, _pfadupdateverzeichnis));
			}
			catch (Exception excep)
			{
				EventLog.WriteEntry("Get WSUS Content .NET", excep.Message, EventLogEntryType.Error);
				new ToastContentBuilder().AddArgument("action", "viewConversation").AddArgument("conversationId", 9813).AddText(TranslationNET6.GetText(sprachediesessystem, 97)).AddText(excep.Message).Show();
			}

			try
			{
				object btn_esd_zu_wim_konvertieren_gefunden = FindName("btn_esd_zu_wim_konvertieren");
				if (btn_esd_zu_wim_konvertieren_gefunden.GetType() == typeof(Button))
				{
					((Button)btn_esd_zu_wim_konvertieren_gefunden).IsEnabled = true;
				}
			}
			catch (Exception excep)
			{
				EventLog.WriteEntry("Get WSUS Content .NET", excep.Message, EventLogEntryType.Error);
				new ToastContentBuilder().AddArgument("action", "viewConversation").AddArgument("conversationId", 9813).AddText(TranslationNET6.GetText(sprachediesessystem, 97)).AddText(excep.Message).Show();
			}
			// The taskbar is reset after a success and after a caught conversion error alike.
			win.TaskbarItemInfo.ProgressState = TaskbarItemProgressState.None;
		}
	}

	/// <summary>
	/// Mounts the image shown in lbl_Image, at the slider's index, into Ziel\DVD\mount through
	/// GWC_Functions.Mount on a worker thread.
	/// </summary>
	private async void btn_image_öffnen_Click(object sender, RoutedEventArgs e)
	{
		System.Windows.Window win = System.Windows.Application.Current.MainWindow;
		string sprachediesessystem = string.Empty;
		sprachediesessystem = Klassen.Tool.SpracheDiesesSystem();
		// This check looks for install.wim and uses toast text 1558, as the esd-to-wim handler
		// does. The image that gets mounted is whatever the label names, which can be install.esd.
		if (File.Exists(Path.GetFullPath(Klassen.Tool.RegLesen("SOFTWARE\\Solvaren\\GWC.NET", "Ziel") + Path.DirectorySeparatorChar + "DVD" + Path.DirectorySeparatorChar + "sources" + Path.DirectorySeparatorChar + "install.wim")) == false)
		{
			new ToastContentBuilder().AddArgument("action", "viewConversation").AddArgument("conversationId", 9813).AddText(TranslationNET6.GetText(sprachediesessystem, 97)).AddText(TranslationNET6.GetText(sprachediesessystem, 1558)).Show();
		}
		else
		{
			win.TaskbarItemInfo.ProgressState = TaskbarItemProgressState.Indeterminate;
			string _dism = Path.Combine(Environment.GetEnvironmentVariable("windir"), "system32\\dism.exe");
			string _pfadimage = (string)lbl_Image.Content;
			string _indeximage = "1";
			// Path.Combine throws ArgumentNullException if RegLesen returns null. The mount folder
			// is not created by this handler.
			string _mountdir = Path.Combine(Klassen.Tool.RegLesen("SOFTWARE\\Solvaren\\GWC.NET", "Ziel")!, "DVD\\mount");
			try
			{
				// The same index rule applies: the slider value is truncated toward zero, and "1"
				// remains if the lookup throws.
				object Slr_Index_get = FindName("slr_Index");
				if (Slr_Index_get.GetType() == typeof(Slider))
				{
					double value = ((Slider)Slr_Index_get).Value;
					value = (int)value;
					_indeximage = Convert.ToString(value);
				}
			}
			catch (Exception excep)
			{
				EventLog.WriteEntry("Get WSUS Content .NET", excep.Message, EventLogEntryType.Error);
				new ToastContentBuilder().AddArgument("action", "viewConversation").AddArgument("conversationId", 9813).AddText(TranslationNET6.GetText(sprachediesessystem, 97)).AddText(excep.Message).Show();
			}

			try
			{
				// Only this button is disabled, so the conversion buttons remain clickable while
				// the mount runs.
				var Btn_Mount_gefunden = FindName("btn_image_öffnen");
				if (Btn_Mount_gefunden.GetType() == typeof(Button))
				{
					((Button)Btn_Mount_gefunden).IsEnabled = false;
				}
			}
			catch (Exception excep)
			{
				EventLog.WriteEntry("Get WSUS Content .NET", excep.Message, EventLogEntryType.Error);
				new ToastContentBuilder().AddArgument("action", "viewConversation").AddArgument("conversationId", 9813).AddText(TranslationNET6.GetText(sprachediesessystem, 97)).AddText(excep.Message).Show();
			}

			// Unlike the conversion calls, the Mount call has no try. An exception from it leaves
			// the handler before the button is re-enabled and the taskbar is reset.
			await Task.Run(() => GWC_Functions.GWC_Functions.Mount(_dism, _pfadimage, _indeximage, _mountdir));

			try
			{
				var Btn_Mount_gefunden = FindName("btn_image_öffnen");
				if (Btn_Mount_gefunden.GetType() == typeof(Button))
				{
					((Button)Btn_Mount_gefunden).IsEnabled = true;
				}
			}
			catch (Exception excep)
			{
				EventLog.WriteEntry("Get WSUS Content .NET", excep.Message, EventLogEntryType.Error);
				new ToastContentBuilder().AddArgument("action", "viewConversation").AddArgument("conversationId", 9813).AddText(TranslationNET6.GetText(sprachediesessystem, 97)).AddText(excep.Message).Show();
			}

			// This is reached only when Mount returned normally.
			win.TaskbarItemInfo.ProgressState = TaskbarItemProgressState.None;
		}
	}
}
