/*
 * Warms up the UI libraries during start-up while a splash screen shows progress. InitialiseTheme
 * first calls RegisterInventoryPlus.getSerial. It then passes a series of assemblies to
 * RunTypeInitializers, which forces the static constructor of every exported type to run. Finally
 * it applies the Office2016WhiteSE theme to a new instance of each main control type. Both stages
 * add to the shared static progress counter and report it to DXSplashScreen out of 100, so the
 * order of calls sets how the bar advances.
 */
using DevExpress.Xpf.Bars;
using DevExpress.Xpf.Core;
using DevExpress.Xpf.Editors;
using DevExpress.Xpf.Grid;
using DevExpress.Xpf.LayoutControl;
using DevExpress.Xpf.NavBar;
using DevExpress.Xpf.Printing;
using DevExpress.Xpf.Ribbon;
using DevExpress.XtraReports.UI;
using System;
using System.Windows;
using System.Windows.Controls;


namespace InventoryPlus.Library
{
	class InventoryPlusTheme
	{
		/// <summary>
		/// Splash progress shared by InitialiseTheme and RunTypeInitializers. It starts at 5 and is
		/// never reset, so a second InitialiseTheme call would continue counting from the previous
		/// call's final value.
		/// </summary>
		static int progress = 5;
		public InventoryPlusTheme() { }
		// Program start-up
		public static void InitialiseTheme()
		{
			// The empty catch means a failure in any step skips all remaining steps without a
			// message and leaves the splash bar at the last value reported.
			try
			{

				RegisterInventoryPlus.getSerial();

				// Type initializers must be called manually here to reduce their load time.
				RunTypeInitializers(typeof(DevExpress.Xpf.Core.Native.LayoutHelper).Assembly);
				RunTypeInitializers(typeof(DevExpress.Xpf.Editors.TextEdit).Assembly);
				RunTypeInitializers(typeof(DevExpress.Xpf.Bars.BarManager).Assembly);
				RunTypeInitializers(typeof(DevExpress.Xpf.Grid.TreeListControl).Assembly);
				RunTypeInitializers(typeof(DevExpress.Xpf.LayoutControl.LayoutControl).Assembly);
				RunTypeInitializers(typeof(DevExpress.Xpf.Grid.GridControl).Assembly);
				RunTypeInitializers(typeof(DevExpress.Xpf.Editors.SpinEdit).Assembly);
				RunTypeInitializers(typeof(DevExpress.Xpf.Editors.ComboBoxEdit).Assembly);
				RunTypeInitializers(typeof(DevExpress.Xpf.Editors.ButtonEdit).Assembly);
				RunTypeInitializers(typeof(DevExpress.Xpf.Editors.DateEdit).Assembly);
				RunTypeInitializers(typeof(DevExpress.Xpf.Printing.DocumentPreviewControl).Assembly);
				RunTypeInitializers(typeof(DevExpress.Xpf.NavBar.NavBarControl).Assembly);
				RunTypeInitializers(typeof(Window).Assembly);
				RunTypeInitializers(typeof(Bar).Assembly);
				RunTypeInitializers(typeof(DevExpress.Xpf.Editors.CheckEdit).Assembly);
				RunTypeInitializers(typeof(DevExpress.Xpf.Editors.CheckEditBox).Assembly);
				RunTypeInitializers(typeof(DevExpress.Xpf.Editors.ImageEdit).Assembly);
				RunTypeInitializers(typeof(DevExpress.Xpf.Editors.ButtonEdit).Assembly);
				RunTypeInitializers(typeof(DevExpress.Xpf.Editors.ErrorControl).Assembly);
				RunTypeInitializers(typeof(DevExpress.Xpf.Ribbon.RibbonControl).Assembly);
				RunTypeInitializers(typeof(DevExpress.Xpf.Editors.MemoEdit).Assembly);
				RunTypeInitializers(typeof(DevExpress.Xpf.Editors.PasswordBoxEdit).Assembly);
				RunTypeInitializers(typeof(DevExpress.Xpf.Core.DXTabControl).Assembly);
				RunTypeInitializers(typeof(XtraReport).Assembly);
				RunTypeInitializers(typeof(DevExpress.Xpf.LayoutControl.TileLayoutControl).Assembly);
				RunTypeInitializers(typeof(DevExpress.Xpf.LayoutControl.FlowLayoutControl).Assembly);
				RunTypeInitializers(typeof(DevExpress.Xpf.LayoutControl.Tile).Assembly);
				RunTypeInitializers(typeof(VirtualizingStackPanel).Assembly);

				// These three instances are themed before any progress step of their own. Each
				// later group adds 2, and the 19 increments in this stage take progress from 61 to
				// 99, so the bar never reports exactly 100 here.
				ThemeManager.SetTheme(new TileLayoutControl(), Theme.Office2016WhiteSE);
				ThemeManager.SetTheme(new TextEdit(), Theme.Office2016WhiteSE);
				ThemeManager.SetTheme(new BarManager(), Theme.Office2016WhiteSE);
				progress += 2;
				DXSplashScreen.Progress(progress, 100);

				ThemeManager.SetTheme(new TreeListControl(),Theme.Office2016WhiteSE);
				progress += 2;
				DXSplashScreen.Progress(progress, 100);

				ThemeManager.SetTheme(new LayoutControl(), Theme.Office2016WhiteSE);
				progress += 2;
				DXSplashScreen.Progress(progress, 100);

				ThemeManager.SetTheme(new GridControl(), Theme.Office2016WhiteSE);
				progress += 2;
				DXSplashScreen.Progress(progress, 100);

				ThemeManager.SetTheme(new ComboBoxEdit(), Theme.Office2016WhiteSE);
				progress += 2;
				DXSplashScreen.Progress(progress, 100);

				ThemeManager.SetTheme(new ButtonEdit(), Theme.Office2016WhiteSE);
				progress += 2;
				DXSplashScreen.Progress(progress, 100);

				ThemeManager.SetTheme(new DateEdit(), Theme.Office2016WhiteSE);
				progress += 2;
				DXSplashScreen.Progress(progress, 100);

				ThemeManager.SetTheme(new DocumentPreviewControl(), Theme.Office2016WhiteSE);
				progress += 2;
				DXSplashScreen.Progress(progress, 100);

				ThemeManager.SetTheme(new NavBarControl(), Theme.Office2016WhiteSE);
				progress += 2;
				DXSplashScreen.Progress(progress, 100);

				ThemeManager.SetTheme(new Window(), Theme.Office2016WhiteSE);
				progress += 2;
				DXSplashScreen.Progress(progress, 100);

				ThemeManager.SetTheme(new Bar(), Theme.Office2016WhiteSE);
				progress += 2;
				DXSplashScreen.Progress(progress, 100);

				ThemeManager.SetTheme(new CheckEdit(), Theme.Office2016WhiteSE);
				progress += 2;
				DXSplashScreen.Progress(progress, 100);

				ThemeManager.SetTheme(new CheckEditBox(), Theme.Office2016WhiteSE);
				progress += 2;
				DXSplashScreen.Progress(progress, 100);

				ThemeManager.SetTheme(new ImageEdit(), Theme.Office2016WhiteSE);
				progress += 2;
				DXSplashScreen.Progress(progress, 100);

				ThemeManager.SetTheme(new ButtonEdit(), Theme.Office2016WhiteSE);
				progress += 2;
				DXSplashScreen.Progress(progress, 100);

				ThemeManager.SetTheme(new ErrorControl(), Theme.Office2016WhiteSE);
				progress += 2;
				DXSplashScreen.Progress(progress, 100);

				ThemeManager.SetTheme(new RibbonControl(), Theme.Office2016WhiteSE);
				progress += 2;
				DXSplashScreen.Progress(progress, 100);

				ThemeManager.SetTheme(new MemoEdit(), Theme.Office2016WhiteSE);
				progress += 2;
				DXSplashScreen.Progress(progress, 100);

				// TileLayoutControl is themed here as well as at the start of this stage. These
				// two calls report no progress themselves; they are counted by the increment after
				// DXTabControl.
				ThemeManager.SetTheme(new TileLayoutControl(), Theme.Office2016WhiteSE);
				ThemeManager.SetTheme(new FlowLayoutControl(), Theme.Office2016WhiteSE);

				ThemeManager.SetTheme(new DXTabControl(), Theme.Office2016WhiteSE);
				progress += 2;
				DXSplashScreen.Progress(progress, 100);


			}
			catch (Exception)
			{
			}
		}



		/// <summary>
		/// Progress is reported before the scan, so the bar moves when an assembly starts, not when
		/// it finishes. GetExportedTypes returns only public types, so static constructors of
		/// non-public types are left to run on first use.
		/// </summary>
		static void RunTypeInitializers(System.Reflection.Assembly a)
		{
			progress += 2;
			DXSplashScreen.Progress(progress, 100);
			foreach (Type t in a.GetExportedTypes())
				System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(t.TypeHandle);
		}


	}
}
