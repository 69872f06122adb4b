/*
 * A Windows Forms image editor that keeps one working bitmap, bmp, and draws it scaled by a zoom
 * table in a scrolling panel. The bitmap is changed from the outlook bar, the main menu, the
 * toolbar and a right-click menu. Most main-menu entries route into outlookBar_ItemClicked, which
 * snapshots the bitmap, picks the operation by the item's text, times the work and recomputes the
 * histogram; the toolbar picks its action by button tooltip instead. Before a change a clone of
 * bmp goes onto an undo list, and Undo and Redo move clones between that list and a redo list. The
 * histogram object is refreshed either right away or, after context-menu edits, later through the
 * m_bCalcHistogram flag.
 */
namespace ImageProcessing
{
	using System;
	using System.Drawing;
	using System.Collections;
	using System.ComponentModel;
	using System.Windows.Forms;
	using UtilityLibrary.WinControls;

	/// <summary>
	/// Main window, holding the state every handler shares: the working bitmap, the undo and redo
	/// lists, the zoom step, and the histogram and Fourier helpers.
	/// </summary>
	public class MainApp : System.Windows.Forms.Form
	{
		private System.Windows.Forms.MainMenu mainMenu;
		private System.Windows.Forms.MenuItem menuItem4;
		private System.Windows.Forms.MenuItem menuItem6;
		private System.Windows.Forms.MenuItem menuItem7;
		private System.Windows.Forms.MenuItem menuItem8;
		private System.Windows.Forms.MenuItem menuItem9;
		private System.Windows.Forms.MenuItem menuItem10;	
		private System.Windows.Forms.MenuItem menuItem17;
		private System.Windows.Forms.MenuItem menuItem29;
		private System.Windows.Forms.MenuItem menuItem30;
		private System.Windows.Forms.MenuItem menuItem31;
		private System.Windows.Forms.MenuItem menuItem32;	
		private System.Windows.Forms.ImageList imageListToolbar;
		private System.Windows.Forms.Splitter splitter1;
		private OutlookBar outlookBar;
		private System.Windows.Forms.ToolBar toolBar;
		private System.Windows.Forms.ToolBarButton toolBarButton3;
		private System.Windows.Forms.ToolBarButton tlbBttNew;
		private System.Windows.Forms.ToolBarButton tlbBttOpen;
		private System.Windows.Forms.ToolBarButton tlbBttSave;
		private System.Windows.Forms.ToolBarButton toolBarButton1;
		private System.Windows.Forms.ToolBarButton tlbBttUndo;
		private System.Windows.Forms.ToolBarButton tlbBttRedo;
		private System.Windows.Forms.ToolBarButton toolBarButton2;
		private System.Windows.Forms.ToolBarButton tlbBttConvert;
		private System.Windows.Forms.ToolBarButton tlbBttHistogram;
		private System.Windows.Forms.StatusBarPanel statusBarPanelPos;
		private System.Windows.Forms.StatusBarPanel statusBarPanelRGB;
		private System.Windows.Forms.StatusBarPanel statusBarPanelInfo;
		private System.Windows.Forms.StatusBarPanel statusBarPanelProcess;
		private System.ComponentModel.IContainer components;
		private OutlookBarBand BandHistogram;
		private OutlookBarBand BandFilter;
		private OutlookBarBand BandTransform;
		private OutlookBarBand BandEdgeDetection;
		private System.Windows.Forms.ImageList imageListOutlook;
		private System.Windows.Forms.Splitter splitter2;
		private System.Windows.Forms.Panel panelMain;	
		private System.Windows.Forms.StatusBar statusBar;		
		private System.Windows.Forms.OpenFileDialog openFileDialog;
		/// <summary>
		/// The working image: filters, transforms, painting and pixel reads all go through it. Many
		/// operations replace it with a new object rather than editing it in place, so no other
		/// reference to it should be held across calls.
		/// </summary>
		private Bitmap bmp;

		private System.Windows.Forms.SaveFileDialog saveFileDialog;
		/// <summary>
		/// Holds the colour copy taken when grayscale is switched on, which is restored when it is
		/// switched off.
		/// </summary>
		private Bitmap bmpConvert;
		private bool m_bShowHisForm;
		private Histogram m_histogram = new Histogram();
		/// <summary>
		/// Set by handlers that change bmp without recalculating the histogram; only Equalize reads
		/// it and clears it.
		/// </summary>
		private bool m_bCalcHistogram;
		private System.Windows.Forms.ToolBarButton toolBarButton4;
		private System.Windows.Forms.ToolBarButton tlbBttZoomOut;
		private System.Windows.Forms.ToolBarButton tlbBttZoomIn;
		private System.Windows.Forms.ToolBarButton tlbBttRestore;		
		private System.Windows.Forms.ToolBarButton tlbBttColor;
		private System.Windows.Forms.MenuItem menuItemHistogram;
		private System.Windows.Forms.MenuItem menuItemHisStretch;
		private System.Windows.Forms.MenuItem menuItemHisEqual;
		private System.Windows.Forms.MenuItem menuItemHisNorm;
		private System.Windows.Forms.ContextMenu ctxtMenuHistogram;
		private System.Windows.Forms.MenuItem cntxtmenuItemStretch;
		private System.Windows.Forms.MenuItem cntxtmenuItemEqual;
		private System.Windows.Forms.MenuItem cntxtmenuItemNorm;
		private System.Windows.Forms.ContextMenu cntxtMenuColor;
		private System.Windows.Forms.ToolBarButton toolBarButton5;
		private System.Windows.Forms.ToolBarButton tlbBttAbout;
		private System.Windows.Forms.ToolBarButton tlbBttExit;
		private System.Windows.Forms.MenuItem cntxtmenuItemThreshold;
		private System.Windows.Forms.MenuItem cntxtmenuItemInvert;
		private System.Windows.Forms.MenuItem cntxtmenuItemAdjust;
		private System.Windows.Forms.MenuItem menuItem13;
		private System.Windows.Forms.MenuItem cntxtmenuItemSharpen;
		private System.Windows.Forms.MenuItem cntxtmenuItemEmboss;
		private System.Windows.Forms.MenuItem cntxtmenuItemMeanRemove;
		private System.Windows.Forms.MenuItem cntxtmenuItemBright;
		private System.Windows.Forms.MenuItem menuItem15;
		private System.Windows.Forms.MenuItem menuItem38;
		private System.Windows.Forms.MenuItem menuItem39;
		private System.Windows.Forms.MenuItem menuItem40;
		private System.Windows.Forms.MenuItem menuItemFile;
		private System.Windows.Forms.MenuItem menuItemNew;
		private System.Windows.Forms.MenuItem menuItemOpen;
		private System.Windows.Forms.MenuItem menuItemExit;
		private System.Windows.Forms.MenuItem menuItemUndo;
		private System.Windows.Forms.MenuItem menuItemRedo;
		private System.Windows.Forms.MenuItem menuItemShowHis;
		private System.Windows.Forms.MenuItem menuItemFilter;
		private System.Windows.Forms.MenuItem menuItemMean;
		private System.Windows.Forms.MenuItem menuItemMedian;
		private System.Windows.Forms.MenuItem menuItemGaussian;
		private System.Windows.Forms.MenuItem menuItemTrans;
		private System.Windows.Forms.MenuItem menuItemFFT;
		private System.Windows.Forms.MenuItem menuItemCustom;

		private Point oldPoint = new Point();
		/// <summary>
		/// True after a forward FFT until the next backward one; IFFT uses it to choose which
		/// FourierBackward overload to call.
		/// </summary>
		private bool bTransformed;
		/// <summary>
		/// State of the grayscale toggle button; OpenImage resets it to false.
		/// </summary>
		private bool bGrayscale;
		/// <summary>
		/// Undo and redo stacks of Bitmap clones, with the newest snapshot at the end of each list.
		/// </summary>
		private ArrayList arrUndoBitmap;
		private ArrayList arrRedoBitmap;

		/// <summary>
		/// Zoom factors indexed by ZoomIndex. ZoomIn, ZoomOut and Restore hard-code index 3 as the
		/// 1.0 entry and 9 as the last, so changing the length of this table or the position of 1.0
		/// means changing those methods too.
		/// </summary>
		private double[] arrZoom = { 0.1, 0.25, 0.5, 1.0, 2.0, 3.0, 4.0, 5.0,
									   6.0, 8.0 };
        /// <summary>
        /// Starts at 3, the 1.0 entry, so images are first shown at their own size.
        /// </summary>
        private int ZoomIndex = 3;
		private System.Windows.Forms.MenuItem menuItemSobel;
		private System.Windows.Forms.MenuItem menuItemPrewitt;
		private System.Windows.Forms.MenuItem menuItemLap4;
		private System.Windows.Forms.MenuItem menuItemLap8;
		private System.Windows.Forms.MenuItem menuItemLOG4;
		private System.Windows.Forms.MenuItem menuItemLOG8;
		private System.Windows.Forms.MenuItem menuItemIFFT;
		private System.Windows.Forms.MenuItem menuItemContent;
		private System.Windows.Forms.MenuItem menuItemAbout;
		/// <summary>
		/// Duration in seconds of the last outlook-bar operation, shown in the status bar.
		/// </summary>
		private double	tmProcess;

        /// <summary>
        /// One instance for the form's lifetime, so IFFT's parameterless FourierBackward call goes
        /// to the same object that ran FourierForward.
        /// </summary>
        private Fourier fft;

		public MainApp()
		{
			// InitializeComponent must run first, because it creates panelMain and the outlook
			// bands that the next lines use.
			InitializeComponent();
			InitOutlookBar();
			// The starting canvas is a blank bitmap the size of the panel. A second one is placed
			// in bmpConvert so the grayscale toggle always has an object to clone or dispose.
			bmp = new Bitmap(panelMain.Width, panelMain.Height);
			bmpConvert = new Bitmap(panelMain.Width, panelMain.Height);
			fft = new Fourier();
			arrUndoBitmap = new ArrayList();
			arrRedoBitmap = new ArrayList();
			bGrayscale = false;
			// Computes statistics on the blank bitmap so the histogram object has data before the
			// first Stretch or Equalize.
			m_histogram.CalcHistogram(bmp, true, true,true, true);
			
		}

		/// <summary>
		/// The item texts must match the case labels in outlookBar_ItemClicked exactly, spelling
		/// included. The order of items in each band is what the main-menu handlers rely on when
		/// they pass Items[0], Items[1] and so on.
		/// </summary>
		private void InitOutlookBar()
		{
			BandHistogram.Items.Add(new OutlookBarItem("Stretch",0));
			BandHistogram.Items.Add(new OutlookBarItem("Equalize",1));
			BandHistogram.Items.Add(new OutlookBarItem("Normalize",2));

			BandFilter.Items.Add(new OutlookBarItem("Mean Filter",0));
			BandFilter.Items.Add(new OutlookBarItem("Median Filter",1));
			BandFilter.Items.Add(new OutlookBarItem("Gaussian Filter",2));
            BandFilter.Items.Add(new OutlookBarItem("Custom Filter",3));

			BandEdgeDetection.Items.Add(new OutlookBarItem("Sobel Mask",0));
			BandEdgeDetection.Items.Add(new OutlookBarItem("Prewitt Mask",1));
			BandEdgeDetection.Items.Add(new OutlookBarItem("Laplace 4 Neigbours",2));
			BandEdgeDetection.Items.Add(new OutlookBarItem("Laplace 8 Neigbours",3));	

			BandEdgeDetection.Items.Add(new OutlookBarItem("Laplace Of The Gaussian 4 Neighbours",4));	
			BandEdgeDetection.Items.Add(new OutlookBarItem("Laplace Of The Gaussian 8 Neighbours",5));		

			BandTransform.Items.Add(new OutlookBarItem("FFT Forward",6));
			BandTransform.Items.Add(new OutlookBarItem("FFT Backward",0));
			BandTransform.Items.Add(new OutlookBarItem("Hough Transform",4));	

		}

		/// <summary>
		/// Shared entry point for the outlook bar and most main-menu items. It takes the undo
		/// snapshot, runs the operation chosen by the item's text, resets scrolling, reports the
		/// elapsed time and recomputes the histogram. For a non-histogram band, a text with no
		/// matching case still leaves a snapshot and enables Undo.
		/// </summary>
		private void outlookBar_ItemClicked(OutlookBarBand band, OutlookBarItem item)
		{
			DateTime start=DateTime.Now;
			tmProcess=0;
			
			// Timing works in DateTime ticks of 100 ns.
			long tm1=start.Ticks;


			Cursor = Cursors.WaitCursor;
			// The undo copy is pushed here for every band operation but the histogram ones, whose
			// methods push their own for the toolbar's drop-down. The filter and edge methods below
			// rely on this and push nothing themselves.
			if(band != BandHistogram)
				arrUndoBitmap.Add(bmp.Clone());
			// Enabled here even for histogram items, whose own methods push a snapshot.
			tlbBttUndo.Enabled=true;

			switch(item.Text)
			{
                //	band Histogram
				case "Stretch":
					Stretch();
					break;
				case "Equalize":
					Equalize();
					break;
				case "Normalize":
					Normalize();
					break;
                
					//	band Filter
				case "Mean Filter":
					MeanFilter();
					break;
				case "Median Filter":
					MedianFilter();
					break;
				case "Gaussian Filter":
					GaussianFilter();
					break;
				case "Custom Filter":
					CustomFilter();
					break;
					
				//	band Edge Detection
				case "Prewitt Mask":
					Prewitt();
					break;
				case "Sobel Mask":
					Sobel();
					break;
				case "Laplace 4 Neigbours":
					Laplace4();
					break;
				case "Laplace 8 Neigbours":
					Laplace8();
					break;
				case "Laplace Of The Gaussian 4 Neighbours":
					LOG4();
					break;
				case "Laplace Of The Gaussian 8 Neighbours":
					LOG8();
					break;	
				case "FFT Forward":
					FFT();
					break;
				case "FFT Backward":
					IFFT();
					break;
				case "Hough Transform":
					MessageBox.Show("Not implement yet","Info",MessageBoxButtons.OK,MessageBoxIcon.Information);
					break;
			}		

			Cursor = Cursors.Default;

			panelMain.AutoScroll=true;
			// A band operation may change the bitmap size (the Fourier transforms do), so the
			// scroll extent is reset from the result at the current zoom.
			panelMain.AutoScrollMinSize = new Size((int)(bmp.Width*arrZoom[ZoomIndex]),(int)(bmp.Height*arrZoom[ZoomIndex]));
			panelMain.Invalidate();
			
			DateTime end=DateTime.Now;

			long tm2=end.Ticks;

			// Converts the tick difference to seconds; for example, 2,500,000 ticks divided by
			// 10,000,000 gives 0.25.
			tmProcess=(tm2-tm1)/(double)TimeSpan.TicksPerSecond;

			statusBarPanelProcess.Text="Time Process: "+tmProcess.ToString()+"(s)";

			// Recalculated after every band operation so the histogram window matches the new
			// bitmap.
			m_histogram.CalcHistogram(bmp, true, true,true, true);		
			m_histogram.Refresh();
		}

		protected override void Dispose( bool disposing )
		{
			if( disposing )
			{
				if( components != null )
					components.Dispose();
			}
			base.Dispose( disposing );
		}
		/// <summary>
		/// Builds the menus, toolbar, status bar, outlook bar and main panel, and wires their
		/// events to the handlers below. The toolbar buttons' ToolTipText values set here are the
		/// keys that toolBar_ButtonClick switches on.
		/// </summary>
		private void InitializeComponent()
		{
			this.components = new System.ComponentModel.Container();
			System.Resources.ResourceManager resources = new System.Resources.ResourceManager(typeof(MainApp));
			this.mainMenu = new System.Windows.Forms.MainMenu();
			this.menuItemFile = new System.Windows.Forms.MenuItem();
			this.menuItemNew = new System.Windows.Forms.MenuItem();
			this.menuItemOpen = new System.Windows.Forms.MenuItem();
			this.menuItem4 = new System.Windows.Forms.MenuItem();
			this.menuItemExit = new System.Windows.Forms.MenuItem();
			this.menuItem6 = new System.Windows.Forms.MenuItem();
			this.menuItem7 = new System.Windows.Forms.MenuItem();
			this.menuItem8 = new System.Windows.Forms.MenuItem();
			this.menuItem9 = new System.Windows.Forms.MenuItem();
			this.menuItem10 = new System.Windows.Forms.MenuItem();
			this.menuItemUndo = new System.Windows.Forms.MenuItem();
			this.menuItemRedo = new System.Windows.Forms.MenuItem();
			this.menuItemHistogram = new System.Windows.Forms.MenuItem();
			this.menuItemHisStretch = new System.Windows.Forms.MenuItem();
			this.menuItemHisEqual = new System.Windows.Forms.MenuItem();
			this.menuItemHisNorm = new System.Windows.Forms.MenuItem();
			this.menuItem17 = new System.Windows.Forms.MenuItem();
			this.menuItemShowHis = new System.Windows.Forms.MenuItem();
			this.menuItemFilter = new System.Windows.Forms.MenuItem();
			this.menuItemMean = new System.Windows.Forms.MenuItem();
			this.menuItemMedian = new System.Windows.Forms.MenuItem();
			this.menuItemGaussian = new System.Windows.Forms.MenuItem();
			this.menuItemCustom = new System.Windows.Forms.MenuItem();
			this.menuItem15 = new System.Windows.Forms.MenuItem();
			this.menuItemSobel = new System.Windows.Forms.MenuItem();
			this.menuItemPrewitt = new System.Windows.Forms.MenuItem();
			this.menuItemLap4 = new System.Windows.Forms.MenuItem();
			this.menuItemLap8 = new System.Windows.Forms.MenuItem();
			this.menuItemLOG4 = new System.Windows.Forms.MenuItem();
			this.menuItemLOG8 = new System.Windows.Forms.MenuItem();
			this.menuItemTrans = new System.Windows.Forms.MenuItem();
			this.menuItemFFT = new System.Windows.Forms.MenuItem();
			this.menuItemIFFT = new System.Windows.Forms.MenuItem();
			this.menuItem38 = new System.Windows.Forms.MenuItem();
			this.menuItem39 = new System.Windows.Forms.MenuItem();
			this.menuItem29 = new System.Windows.Forms.MenuItem();
			this.menuItem30 = new System.Windows.Forms.MenuItem();
			this.menuItem31 = new System.Windows.Forms.MenuItem();
			this.menuItem32 = new System.Windows.Forms.MenuItem();
			this.menuItem40 = new System.Windows.Forms.MenuItem();
			this.menuItemContent = new System.Windows.Forms.MenuItem();
			this.menuItemAbout = new System.Windows.Forms.MenuItem();
			this.imageListToolbar = new System.Windows.Forms.ImageList(this.components);
			this.statusBar = new System.Windows.Forms.StatusBar();
			this.statusBarPanelPos = new System.Windows.Forms.StatusBarPanel();
			this.statusBarPanelRGB = new System.Windows.Forms.StatusBarPanel();
			this.statusBarPanelInfo = new System.Windows.Forms.StatusBarPanel();
			this.statusBarPanelProcess = new System.Windows.Forms.StatusBarPanel();
			this.outlookBar = new UtilityLibrary.WinControls.OutlookBar();
			this.BandHistogram = new UtilityLibrary.WinControls.OutlookBarBand();
			this.imageListOutlook = new System.Windows.Forms.ImageList(this.components);
			this.BandFilter = new UtilityLibrary.WinControls.OutlookBarBand();
			this.BandEdgeDetection = new UtilityLibrary.WinControls.OutlookBarBand();
			this.BandTransform = new UtilityLibrary.WinControls.OutlookBarBand();
			this.splitter1 = new System.Windows.Forms.Splitter();
			this.toolBar = new System.Windows.Forms.ToolBar();
			this.toolBarButton3 = new System.Windows.Forms.ToolBarButton();
			this.tlbBttNew = new System.Windows.Forms.ToolBarButton();
			this.tlbBttOpen = new System.Windows.Forms.ToolBarButton();
			this.tlbBttSave = new System.Windows.Forms.ToolBarButton();
			this.toolBarButton1 = new System.Windows.Forms.ToolBarButton();
			this.tlbBttUndo = new System.Windows.Forms.ToolBarButton();
			this.tlbBttRedo = new System.Windows.Forms.ToolBarButton();
			this.toolBarButton2 = new System.Windows.Forms.ToolBarButton();
			this.tlbBttZoomOut = new System.Windows.Forms.ToolBarButton();
			this.tlbBttRestore = new System.Windows.Forms.ToolBarButton();
			this.tlbBttZoomIn = new System.Windows.Forms.ToolBarButton();
			this.toolBarButton4 = new System.Windows.Forms.ToolBarButton();
			this.tlbBttHistogram = new System.Windows.Forms.ToolBarButton();
			this.ctxtMenuHistogram = new System.Windows.Forms.ContextMenu();
			this.cntxtmenuItemStretch = new System.Windows.Forms.MenuItem();
			this.cntxtmenuItemEqual = new System.Windows.Forms.MenuItem();
			this.cntxtmenuItemNorm = new System.Windows.Forms.MenuItem();
			this.tlbBttConvert = new System.Windows.Forms.ToolBarButton();
			this.tlbBttColor = new System.Windows.Forms.ToolBarButton();
			this.cntxtMenuColor = new System.Windows.Forms.ContextMenu();
			this.cntxtmenuItemThreshold = new System.Windows.Forms.MenuItem();
			this.cntxtmenuItemInvert = new System.Windows.Forms.MenuItem();
			this.cntxtmenuItemAdjust = new System.Windows.Forms.MenuItem();
			this.menuItem13 = new System.Windows.Forms.MenuItem();
			this.cntxtmenuItemSharpen = new System.Windows.Forms.MenuItem();
			this.cntxtmenuItemBright = new System.Windows.Forms.MenuItem();
			this.cntxtmenuItemEmboss = new System.Windows.Forms.MenuItem();
			this.cntxtmenuItemMeanRemove = new System.Windows.Forms.MenuItem();
			this.toolBarButton5 = new System.Windows.Forms.ToolBarButton();
			this.tlbBttAbout = new System.Windows.Forms.ToolBarButton();
			this.tlbBttExit = new System.Windows.Forms.ToolBarButton();
			this.splitter2 = new System.Windows.Forms.Splitter();
			this.panelMain = new System.Windows.Forms.Panel();
			this.openFileDialog = new System.Windows.Forms.OpenFileDialog();
			this.saveFileDialog = new System.Windows.Forms.SaveFileDialog();
			((System.ComponentModel.ISupportInitialize)(this.statusBarPanelPos)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.statusBarPanelRGB)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.statusBarPanelInfo)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.statusBarPanelProcess)).BeginInit();
			this.SuspendLayout();
			// 
			// mainMenu
			// 
			this.mainMenu.MenuItems.AddRange(new System.Windows.Forms.MenuItem[] {
																					 this.menuItemFile,
																					 this.menuItem6,
																					 this.menuItemHistogram,
																					 this.menuItemFilter,
																					 this.menuItem15,
																					 this.menuItemTrans,
																					 this.menuItem29,
																					 this.menuItem40});
			// 
			// menuItemFile
			// 
			this.menuItemFile.Index = 0;
			this.menuItemFile.MenuItems.AddRange(new System.Windows.Forms.MenuItem[] {
																						 this.menuItemNew,
																						 this.menuItemOpen,
																						 this.menuItem4,
																						 this.menuItemExit});
			this.menuItemFile.Text = "&File";
			// 
			// menuItemNew
			// 
			this.menuItemNew.Index = 0;
			this.menuItemNew.Shortcut = System.Windows.Forms.Shortcut.CtrlN;
			this.menuItemNew.Text = "&New";
			this.menuItemNew.Click += new System.EventHandler(this.menuItemNew_Click);
			// 
			// menuItemOpen
			// 
			this.menuItemOpen.Index = 1;
			this.menuItemOpen.Shortcut = System.Windows.Forms.Shortcut.CtrlO;
			this.menuItemOpen.Text = "&Open";
			this.menuItemOpen.Click += new System.EventHandler(this.menuItemOpen_Click);
			// 
			// menuItem4
			// 
			this.menuItem4.Index = 2;
			this.menuItem4.Text = "-";
			// 
			// menuItemExit
			// 
			this.menuItemExit.Index = 3;
			this.menuItemExit.Text = "E&xit";
			this.menuItemExit.Click += new System.EventHandler(this.menuItemExit_Click);
			// 
			// menuItem6
			// 
			this.menuItem6.Index = 1;
			this.menuItem6.MenuItems.AddRange(new System.Windows.Forms.MenuItem[] {
																					  this.menuItem7,
																					  this.menuItem8,
																					  this.menuItem9,
																					  this.menuItem10,
																					  this.menuItemUndo,
																					  this.menuItemRedo});
			this.menuItem6.Text = "&Edit";
			// 
			// menuItem7
			// 
			this.menuItem7.Enabled = false;
			this.menuItem7.Index = 0;
			this.menuItem7.Text = "Copy";
			// 
			// menuItem8
			// 
			this.menuItem8.Enabled = false;
			this.menuItem8.Index = 1;
			this.menuItem8.Text = "Cut";
			// 
			// menuItem9
			// 
			this.menuItem9.Enabled = false;
			this.menuItem9.Index = 2;
			this.menuItem9.Text = "Paste";
			// 
			// menuItem10
			// 
			this.menuItem10.Index = 3;
			this.menuItem10.Text = "-";
			// 
			// menuItemUndo
			// 
			this.menuItemUndo.Index = 4;
			this.menuItemUndo.Shortcut = System.Windows.Forms.Shortcut.CtrlZ;
			this.menuItemUndo.Text = "&Undo";
			this.menuItemUndo.Click += new System.EventHandler(this.menuItemUndo_Click);
			// 
			// menuItemRedo
			// 
			this.menuItemRedo.Index = 5;
			this.menuItemRedo.Shortcut = System.Windows.Forms.Shortcut.CtrlR;
			this.menuItemRedo.Text = "&Redo";
			this.menuItemRedo.Click += new System.EventHandler(this.menuItemRedo_Click);
			// 
			// menuItemHistogram
			// 
			this.menuItemHistogram.Index = 2;
			this.menuItemHistogram.MenuItems.AddRange(new System.Windows.Forms.MenuItem[] {
																							  this.menuItemHisStretch,
																							  this.menuItemHisEqual,
																							  this.menuItemHisNorm,
																							  this.menuItem17,
																							  this.menuItemShowHis});
			this.menuItemHistogram.Text = "&Histogram";
			// 
			// menuItemHisStretch
			// 
			this.menuItemHisStretch.Index = 0;
			this.menuItemHisStretch.Text = "Str&etch";
			this.menuItemHisStretch.Click += new System.EventHandler(this.menuItemHisStretch_Click);
			// 
			// menuItemHisEqual
			// 
			this.menuItemHisEqual.Index = 1;
			this.menuItemHisEqual.Text = "E&qualize";
			this.menuItemHisEqual.Click += new System.EventHandler(this.menuItemHisEqual_Click);
			// 
			// menuItemHisNorm
			// 
			this.menuItemHisNorm.Index = 2;
			this.menuItemHisNorm.Text = "N&ormalize";
			this.menuItemHisNorm.Click += new System.EventHandler(this.menuItemHisNorm_Click);
			// 
			// menuItem17
			// 
			this.menuItem17.Index = 3;
			this.menuItem17.Text = "-";
			// 
			// menuItemShowHis
			// 
			this.menuItemShowHis.Index = 4;
			this.menuItemShowHis.Text = "&Show";
			this.menuItemShowHis.Click += new System.EventHandler(this.menuItemShowHis_Click);
			// 
			// menuItemFilter
			// 
			this.menuItemFilter.Index = 3;
			this.menuItemFilter.MenuItems.AddRange(new System.Windows.Forms.MenuItem[] {
																						   this.menuItemMean,
																						   this.menuItemMedian,
																						   this.menuItemGaussian,
																						   this.menuItemCustom});
			this.menuItemFilter.Text = "&Filter";
			// 
			// menuItemMean
			// 
			this.menuItemMean.Index = 0;
			this.menuItemMean.Text = "Mean";
			this.menuItemMean.Click += new System.EventHandler(this.menuItemMean_Click);
			// 
			// menuItemMedian
			// 
			this.menuItemMedian.Index = 1;
			this.menuItemMedian.Text = "Median";
			this.menuItemMedian.Click += new System.EventHandler(this.menuItemMedian_Click);
			// 
			// menuItemGaussian
			// 
			this.menuItemGaussian.Index = 2;
			this.menuItemGaussian.Text = "Gaussian";
			this.menuItemGaussian.Click += new System.EventHandler(this.menuItemGaussian_Click);
			// 
			// menuItemCustom
			// 
			this.menuItemCustom.Index = 3;
			this.menuItemCustom.Text = "Custom filter";
			this.menuItemCustom.Click += new System.EventHandler(this.menuItemCustom_Click);
			// 
			// menuItem15
			// 
			this.menuItem15.Index = 4;
			this.menuItem15.MenuItems.AddRange(new System.Windows.Forms.MenuItem[] {
																					   this.menuItemSobel,
																					   this.menuItemPrewitt,
																					   this.menuItemLap4,
																					   this.menuItemLap8,
																					   this.menuItemLOG4,
																					   this.menuItemLOG8});
			this.menuItem15.Text = "Edge &detection";
			// 
			// menuItemSobel
			// 
			this.menuItemSobel.Index = 0;
			this.menuItemSobel.Text = "Sobel Mask";
			this.menuItemSobel.Click += new System.EventHandler(this.menuItemSobel_Click);
			// 
			// menuItemPrewitt
			// 
			this.menuItemPrewitt.Index = 1;
			this.menuItemPrewitt.Text = "Prewitt Mask";
			this.menuItemPrewitt.Click += new System.EventHandler(this.menuItemPrewitt_Click);
			// 
			// menuItemLap4
			// 
			this.menuItemLap4.Index = 2;
			this.menuItemLap4.Text = "Laplace 4 Neighbours";
			this.menuItemLap4.Click += new System.EventHandler(this.menuItemLap4_Click);
			// 
			// menuItemLap8
			// 
			this.menuItemLap8.Index = 3;
			this.menuItemLap8.Text = "Laplace 8 Neighbours";
			this.menuItemLap8.Click += new System.EventHandler(this.menuItemLap8_Click);
			// 
			// menuItemLOG4
			// 
			this.menuItemLOG4.Index = 4;
			this.menuItemLOG4.Text = "LOG 4 Neighbours";
			this.menuItemLOG4.Click += new System.EventHandler(this.menuItemLOG4_Click);
			// 
			// menuItemLOG8
			// 
			this.menuItemLOG8.Index = 5;
			this.menuItemLOG8.Text = "LOG 8 Neighbours";
			this.menuItemLOG8.Click += new System.EventHandler(this.menuItemLOG8_Click);
			// 
			// menuItemTrans
			// 
			this.menuItemTrans.Index = 5;
			this.menuItemTrans.MenuItems.AddRange(new System.Windows.Forms.MenuItem[] {
																						  this.menuItemFFT,
																						  this.menuItemIFFT,
																						  this.menuItem38,
																						  this.menuItem39});
			this.menuItemTrans.Text = "Image &Transformation";
			// 
			// menuItemFFT
			// 
			this.menuItemFFT.Index = 0;
			this.menuItemFFT.Text = "Fast Fourrier Transform (FFT) &Forward";
			this.menuItemFFT.Click += new System.EventHandler(this.menuItemFFT_Click);
			// 
			// menuItemIFFT
			// 
			this.menuItemIFFT.Index = 1;
			this.menuItemIFFT.Text = "Fast Fourrier Transform (FFT) &Backward";
			this.menuItemIFFT.Click += new System.EventHandler(this.menuItemIFFT_Click);
			// 
			// menuItem38
			// 
			this.menuItem38.Index = 2;
			this.menuItem38.Text = "-";
			// 
			// menuItem39
			// 
			this.menuItem39.Enabled = false;
			this.menuItem39.Index = 3;
			this.menuItem39.Text = "Hough Transformation";
			// 
			// menuItem29
			// 
			this.menuItem29.Enabled = false;
			this.menuItem29.Index = 6;
			this.menuItem29.MenuItems.AddRange(new System.Windows.Forms.MenuItem[] {
																					   this.menuItem30,
																					   this.menuItem31,
																					   this.menuItem32});
			this.menuItem29.Text = "Region Segmentation";
			// 
			// menuItem30
			// 
			this.menuItem30.Index = 0;
			this.menuItem30.Text = "Region Growing";
			// 
			// menuItem31
			// 
			this.menuItem31.Index = 1;
			this.menuItem31.Text = "Region Merging";
			// 
			// menuItem32
			// 
			this.menuItem32.Index = 2;
			this.menuItem32.Text = "Region Splitting";
			// 
			// menuItem40
			// 
			this.menuItem40.Index = 7;
			this.menuItem40.MenuItems.AddRange(new System.Windows.Forms.MenuItem[] {
																					   this.menuItemContent,
																					   this.menuItemAbout});
			this.menuItem40.Text = "Help";
			// 
			// menuItemContent
			// 
			this.menuItemContent.Index = 0;
			this.menuItemContent.Text = "C&ontents";
			this.menuItemContent.Click += new System.EventHandler(this.menuItemContent_Click);
			// 
			// menuItemAbout
			// 
			this.menuItemAbout.Index = 1;
			this.menuItemAbout.Text = "&About";
			this.menuItemAbout.Click += new System.EventHandler(this.menuItemAbout_Click);
			// 
			// imageListToolbar
			// 
			this.imageListToolbar.ColorDepth = System.Windows.Forms.ColorDepth.Depth24Bit;
			this.imageListToolbar.ImageSize = new System.Drawing.Size(32, 32);
			this.imageListToolbar.ImageStream = ((System.Windows.Forms.ImageListStreamer)(resources.GetObject("imageListToolbar.ImageStream")));
			this.imageListToolbar.TransparentColor = System.Drawing.Color.Transparent;
			// 
			// statusBar
			// 
			this.statusBar.Location = new System.Drawing.Point(0, 448);
			this.statusBar.Name = "statusBar";
			this.statusBar.Panels.AddRange(new System.Windows.Forms.StatusBarPanel[] {
																						 this.statusBarPanelPos,
																						 this.statusBarPanelRGB,
																						 this.statusBarPanelInfo,
																						 this.statusBarPanelProcess});
			this.statusBar.ShowPanels = true;
			this.statusBar.Size = new System.Drawing.Size(808, 22);
			this.statusBar.TabIndex = 3;
			// 
			// statusBarPanelPos
			// 
			this.statusBarPanelPos.Icon = ((System.Drawing.Icon)(resources.GetObject("statusBarPanelPos.Icon")));
			this.statusBarPanelPos.Text = "(x,y)";
			// 
			// statusBarPanelRGB
			// 
			this.statusBarPanelRGB.Icon = ((System.Drawing.Icon)(resources.GetObject("statusBarPanelRGB.Icon")));
			this.statusBarPanelRGB.Text = "(R,G,B)";
			this.statusBarPanelRGB.Width = 150;
			// 
			// statusBarPanelInfo
			// 
			this.statusBarPanelInfo.Icon = ((System.Drawing.Icon)(resources.GetObject("statusBarPanelInfo.Icon")));
			this.statusBarPanelInfo.Width = 300;
			// 
			// statusBarPanelProcess
			// 
			this.statusBarPanelProcess.Text = "Time Process:";
			this.statusBarPanelProcess.Width = 180;
			// 
			// outlookBar
			// 
			this.outlookBar.AnimationSpeed = 20;
			this.outlookBar.BackgroundBitmap = null;
			this.outlookBar.Bands.Add(this.BandHistogram);
			this.outlookBar.Bands.Add(this.BandFilter);
			this.outlookBar.Bands.Add(this.BandEdgeDetection);
			this.outlookBar.Bands.Add(this.BandTransform);
			this.outlookBar.BorderType = UtilityLibrary.WinControls.BorderType.Flat;
			this.outlookBar.Dock = System.Windows.Forms.DockStyle.Left;
			this.outlookBar.FlatArrowButtons = false;
			this.outlookBar.Font = new System.Drawing.Font("Tahoma", 11F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.World);
			this.outlookBar.LeftTopColor = System.Drawing.Color.Empty;
			this.outlookBar.Location = new System.Drawing.Point(0, 0);
			this.outlookBar.Name = "outlookBar";
			this.outlookBar.RightBottomColor = System.Drawing.Color.Empty;
			this.outlookBar.Size = new System.Drawing.Size(192, 448);
			this.outlookBar.TabIndex = 4;
			this.outlookBar.ItemClicked += new UtilityLibrary.WinControls.OutlookBarItemClickedHandler(this.outlookBar_ItemClicked);
			// 
			// BandHistogram
			// 
			this.BandHistogram.Background = System.Drawing.Color.FromArgb(((System.Byte)(255)), ((System.Byte)(224)), ((System.Byte)(192)));
			this.BandHistogram.IconView = UtilityLibrary.WinControls.IconView.Small;
			this.BandHistogram.LargeImageList = this.imageListOutlook;
			this.BandHistogram.Location = new System.Drawing.Point(0, 0);
			this.BandHistogram.Name = "BandHistogram";
			this.BandHistogram.SmallImageList = null;
			this.BandHistogram.TabIndex = 0;
			this.BandHistogram.Text = "Histogram";
			this.BandHistogram.TextColor = System.Drawing.SystemColors.ControlText;
			// 
			// imageListOutlook
			// 
			this.imageListOutlook.ColorDepth = System.Windows.Forms.ColorDepth.Depth24Bit;
			this.imageListOutlook.ImageSize = new System.Drawing.Size(36, 36);
			this.imageListOutlook.ImageStream = ((System.Windows.Forms.ImageListStreamer)(resources.GetObject("imageListOutlook.ImageStream")));
			this.imageListOutlook.TransparentColor = System.Drawing.Color.Transparent;
			// 
			// BandFilter
			// 
			this.BandFilter.Background = System.Drawing.Color.FromArgb(((System.Byte)(255)), ((System.Byte)(224)), ((System.Byte)(192)));
			this.BandFilter.IconView = UtilityLibrary.WinControls.IconView.Small;
			this.BandFilter.LargeImageList = this.imageListOutlook;
			this.BandFilter.Location = new System.Drawing.Point(0, 0);
			this.BandFilter.Name = "BandFilter";
			this.BandFilter.SmallImageList = null;
			this.BandFilter.TabIndex = 0;
			this.BandFilter.Text = "Filter Function";
			this.BandFilter.TextColor = System.Drawing.SystemColors.ControlText;
			// 
			// BandEdgeDetection
			// 
			this.BandEdgeDetection.Background = System.Drawing.Color.FromArgb(((System.Byte)(255)), ((System.Byte)(224)), ((System.Byte)(192)));
			this.BandEdgeDetection.IconView = UtilityLibrary.WinControls.IconView.Small;
			this.BandEdgeDetection.LargeImageList = this.imageListOutlook;
			this.BandEdgeDetection.Location = new System.Drawing.Point(0, 0);
			this.BandEdgeDetection.Name = "BandEdgeDetection";
			this.BandEdgeDetection.SmallImageList = null;
			this.BandEdgeDetection.TabIndex = 0;
			this.BandEdgeDetection.Text = "Edge Detection";
			this.BandEdgeDetection.TextColor = System.Drawing.SystemColors.ControlText;
			// 
			// BandTransform
			// 
			this.BandTransform.Background = System.Drawing.Color.FromArgb(((System.Byte)(255)), ((System.Byte)(224)), ((System.Byte)(192)));
			this.BandTransform.IconView = UtilityLibrary.WinControls.IconView.Small;
			this.BandTransform.LargeImageList = this.imageListOutlook;
			this.BandTransform.Location = new System.Drawing.Point(0, 0);
			this.BandTransform.Name = "BandTransform";
			this.BandTransform.SmallImageList = null;
			this.BandTransform.TabIndex = 0;
			this.BandTransform.Text = "Image Transformation";
			this.BandTransform.TextColor = System.Drawing.SystemColors.ControlText;
			// 
			// splitter1
			// 
			this.splitter1.Location = new System.Drawing.Point(192, 0);
			this.splitter1.Name = "splitter1";
			this.splitter1.Size = new System.Drawing.Size(3, 448);
			this.splitter1.TabIndex = 5;
			this.splitter1.TabStop = false;
			// 
			// toolBar
			// 
			this.toolBar.Appearance = System.Windows.Forms.ToolBarAppearance.Flat;
			this.toolBar.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
			this.toolBar.Buttons.AddRange(new System.Windows.Forms.ToolBarButton[] {
																					   this.toolBarButton3,
																					   this.tlbBttNew,
																					   this.tlbBttOpen,
																					   this.tlbBttSave,
																					   this.toolBarButton1,
																					   this.tlbBttUndo,
																					   this.tlbBttRedo,
																					   this.toolBarButton2,
																					   this.tlbBttZoomOut,
																					   this.tlbBttRestore,
																					   this.tlbBttZoomIn,
																					   this.toolBarButton4,
																					   this.tlbBttHistogram,
																					   this.tlbBttConvert,
																					   this.tlbBttColor,
																					   this.toolBarButton5,
																					   this.tlbBttAbout,
																					   this.tlbBttExit});
			this.toolBar.ButtonSize = new System.Drawing.Size(31, 30);
			this.toolBar.DropDownArrows = true;
			this.toolBar.ImageList = this.imageListToolbar;
			this.toolBar.Location = new System.Drawing.Point(195, 0);
			this.toolBar.Name = "toolBar";
			this.toolBar.ShowToolTips = true;
			this.toolBar.Size = new System.Drawing.Size(613, 45);
			this.toolBar.TabIndex = 7;
			this.toolBar.ButtonClick += new System.Windows.Forms.ToolBarButtonClickEventHandler(this.toolBar_ButtonClick);
			// 
			// toolBarButton3
			// 
			this.toolBarButton3.Style = System.Windows.Forms.ToolBarButtonStyle.Separator;
			// 
			// tlbBttNew
			// 
			this.tlbBttNew.ImageIndex = 0;
			this.tlbBttNew.ToolTipText = "New";
			// 
			// tlbBttOpen
			// 
			this.tlbBttOpen.ImageIndex = 1;
			this.tlbBttOpen.ToolTipText = "Open image file";
			// 
			// tlbBttSave
			// 
			this.tlbBttSave.ImageIndex = 2;
			this.tlbBttSave.ToolTipText = "Save image";
			// 
			// toolBarButton1
			// 
			this.toolBarButton1.Style = System.Windows.Forms.ToolBarButtonStyle.Separator;
			// 
			// tlbBttUndo
			// 
			this.tlbBttUndo.ImageIndex = 3;
			this.tlbBttUndo.ToolTipText = "Undo";
			// 
			// tlbBttRedo
			// 
			this.tlbBttRedo.ImageIndex = 4;
			this.tlbBttRedo.ToolTipText = "Redo";
			// 
			// toolBarButton2
			// 
			this.toolBarButton2.Style = System.Windows.Forms.ToolBarButtonStyle.Separator;
			// 
			// tlbBttZoomOut
			// 
			this.tlbBttZoomOut.ImageIndex = 10;
			this.tlbBttZoomOut.ToolTipText = "Zoom Out";
			// 
			// tlbBttRestore
			// 
			this.tlbBttRestore.Enabled = false;
			this.tlbBttRestore.ImageIndex = 11;
			this.tlbBttRestore.ToolTipText = "Restore";
			// 
			// tlbBttZoomIn
			// 
			this.tlbBttZoomIn.ImageIndex = 9;
			this.tlbBttZoomIn.ToolTipText = "Zoom In";
			// 
			// toolBarButton4
			// 
			this.toolBarButton4.Style = System.Windows.Forms.ToolBarButtonStyle.Separator;
			// 
			// tlbBttHistogram
			// 
			this.tlbBttHistogram.DropDownMenu = this.ctxtMenuHistogram;
			this.tlbBttHistogram.ImageIndex = 7;
			this.tlbBttHistogram.Style = System.Windows.Forms.ToolBarButtonStyle.DropDownButton;
			this.tlbBttHistogram.ToolTipText = "Show Histogram";
			// 
			// ctxtMenuHistogram
			// 
			this.ctxtMenuHistogram.MenuItems.AddRange(new System.Windows.Forms.MenuItem[] {
																							  this.cntxtmenuItemStretch,
																							  this.cntxtmenuItemEqual,
																							  this.cntxtmenuItemNorm});
			// 
			// cntxtmenuItemStretch
			// 
			this.cntxtmenuItemStretch.Index = 0;
			this.cntxtmenuItemStretch.Text = "Stretch";
			this.cntxtmenuItemStretch.Click += new System.EventHandler(this.cntxtmenuItemStretch_Click);
			// 
			// cntxtmenuItemEqual
			// 
			this.cntxtmenuItemEqual.Index = 1;
			this.cntxtmenuItemEqual.Text = "Equalize";
			this.cntxtmenuItemEqual.Click += new System.EventHandler(this.cntxtmenuItemEqual_Click);
			// 
			// cntxtmenuItemNorm
			// 
			this.cntxtmenuItemNorm.Index = 2;
			this.cntxtmenuItemNorm.Text = "Normalize";
			this.cntxtmenuItemNorm.Click += new System.EventHandler(this.cntxtmenuItemNorm_Click);
			// 
			// tlbBttConvert
			// 
			this.tlbBttConvert.ImageIndex = 5;
			this.tlbBttConvert.Style = System.Windows.Forms.ToolBarButtonStyle.ToggleButton;
			this.tlbBttConvert.ToolTipText = "Grayscale Convert";
			// 
			// tlbBttColor
			// 
			this.tlbBttColor.DropDownMenu = this.cntxtMenuColor;
			this.tlbBttColor.ImageIndex = 12;
			this.tlbBttColor.Style = System.Windows.Forms.ToolBarButtonStyle.DropDownButton;
			// 
			// cntxtMenuColor
			// 
			this.cntxtMenuColor.MenuItems.AddRange(new System.Windows.Forms.MenuItem[] {
																						   this.cntxtmenuItemThreshold,
																						   this.cntxtmenuItemInvert,
																						   this.cntxtmenuItemAdjust,
																						   this.menuItem13,
																						   this.cntxtmenuItemSharpen,
																						   this.cntxtmenuItemBright,
																						   this.cntxtmenuItemEmboss,
																						   this.cntxtmenuItemMeanRemove});
			// 
			// cntxtmenuItemThreshold
			// 
			this.cntxtmenuItemThreshold.Index = 0;
			this.cntxtmenuItemThreshold.Text = "Threshold";
			this.cntxtmenuItemThreshold.Click += new System.EventHandler(this.cntxtmenuItemThreshold_Click);
			// 
			// cntxtmenuItemInvert
			// 
			this.cntxtmenuItemInvert.Index = 1;
			this.cntxtmenuItemInvert.Text = "Invert";
			this.cntxtmenuItemInvert.Click += new System.EventHandler(this.cntxtmenuItemInvert_Click);
			// 
			// cntxtmenuItemAdjust
			// 
			this.cntxtmenuItemAdjust.Index = 2;
			this.cntxtmenuItemAdjust.Text = "Color Adjustment";
			this.cntxtmenuItemAdjust.Click += new System.EventHandler(this.cntxtmenuItemAdjust_Click);
			// 
			// menuItem13
			// 
			this.menuItem13.Index = 3;
			this.menuItem13.Text = "-";
			// 
			// cntxtmenuItemSharpen
			// 
			this.cntxtmenuItemSharpen.Index = 4;
			this.cntxtmenuItemSharpen.Text = "Sharpen";
			this.cntxtmenuItemSharpen.Click += new System.EventHandler(this.cntxtmenuItemSharpen_Click);
			// 
			// cntxtmenuItemBright
			// 
			this.cntxtmenuItemBright.Index = 5;
			this.cntxtmenuItemBright.Text = "Brightness";
			this.cntxtmenuItemBright.Click += new System.EventHandler(this.cntxtmenuItemBright_Click);
			// 
			// cntxtmenuItemEmboss
			// 
			this.cntxtmenuItemEmboss.Index = 6;
			this.cntxtmenuItemEmboss.Text = "Emboss";
			this.cntxtmenuItemEmboss.Click += new System.EventHandler(this.cntxtmenuItemEmboss_Click);
			// 
			// cntxtmenuItemMeanRemove
			// 
			this.cntxtmenuItemMeanRemove.Index = 7;
			this.cntxtmenuItemMeanRemove.Text = "Mean Removal";
			this.cntxtmenuItemMeanRemove.Click += new System.EventHandler(this.cntxtmenuItemMeanRemove_Click);
			// 
			// toolBarButton5
			// 
			this.toolBarButton5.Style = System.Windows.Forms.ToolBarButtonStyle.Separator;
			// 
			// tlbBttAbout
			// 
			this.tlbBttAbout.ImageIndex = 13;
			this.tlbBttAbout.ToolTipText = "About authors";
			// 
			// tlbBttExit
			// 
			this.tlbBttExit.ImageIndex = 14;
			this.tlbBttExit.ToolTipText = "Shutdown Program";
			// 
			// splitter2
			// 
			this.splitter2.Dock = System.Windows.Forms.DockStyle.Top;
			this.splitter2.Location = new System.Drawing.Point(195, 45);
			this.splitter2.Name = "splitter2";
			this.splitter2.Size = new System.Drawing.Size(613, 3);
			this.splitter2.TabIndex = 8;
			this.splitter2.TabStop = false;
			// 
			// panelMain
			// 
			this.panelMain.AutoScroll = true;
			this.panelMain.BackColor = System.Drawing.Color.Black;
			this.panelMain.ContextMenu = this.cntxtMenuColor;
			this.panelMain.Dock = System.Windows.Forms.DockStyle.Fill;
			this.panelMain.Location = new System.Drawing.Point(195, 48);
			this.panelMain.Name = "panelMain";
			this.panelMain.Size = new System.Drawing.Size(613, 400);
			this.panelMain.TabIndex = 9;
			this.panelMain.MouseUp += new System.Windows.Forms.MouseEventHandler(this.panelMain_MouseUp);
			this.panelMain.Paint += new System.Windows.Forms.PaintEventHandler(this.panelMain_Paint);
			this.panelMain.MouseMove += new System.Windows.Forms.MouseEventHandler(this.panelMain_MouseMove);
			this.panelMain.MouseDown += new System.Windows.Forms.MouseEventHandler(this.panelMain_MouseDown);
			// 
			// openFileDialog
			// 
			this.openFileDialog.Filter = "Jpeg files|*.jpg|Bitmap file|*.bmp|All file|*.*";
			// 
			// saveFileDialog
			// 
			this.saveFileDialog.FileName = "untitle";
			this.saveFileDialog.Filter = "Jpeg image (*.jpg)|*.jpg|Bitmap image (*.bmp)|*.bmp";
			this.saveFileDialog.RestoreDirectory = true;
			// 
			// MainApp
			// 
			this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
			this.ClientSize = new System.Drawing.Size(808, 470);
			this.Controls.Add(this.panelMain);
			this.Controls.Add(this.splitter2);
			this.Controls.Add(this.toolBar);
			this.Controls.Add(this.splitter1);
			this.Controls.Add(this.outlookBar);
			this.Controls.Add(this.statusBar);
			this.Menu = this.mainMenu;
			this.Name = "MainApp";
			this.Text = "Digtal Image Processing Application";
			((System.ComponentModel.ISupportInitialize)(this.statusBarPanelPos)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.statusBarPanelRGB)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.statusBarPanelInfo)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.statusBarPanelProcess)).EndInit();
			this.ResumeLayout(false);

		}


		/// <summary>
		/// The file dialogs and other COM-based parts of Windows Forms require the single-threaded
		/// apartment.
		/// </summary>
		[STAThread]
		static void Main()
		{
			Application.Run(new MainApp());
		}

		/// <summary>
		/// Picks the action by the clicked button's ToolTipText, so changing a tooltip disconnects
		/// its action. After every case except Show Histogram, the panel is repainted and the
		/// histogram recalculated. A button with no matching tooltip, such as the colour drop-down,
		/// only gets that refresh.
		/// </summary>
		private void toolBar_ButtonClick(object sender, System.Windows.Forms.ToolBarButtonClickEventArgs e)
		{
			switch(e.Button.ToolTipText)
			{
				case "New":
                    NewImage();
					break;
				case "Open image file":
					OpenImage();
					break;
				case "Save image":
					// Nothing is pushed onto the undo list here, since saving leaves bmp
					// unchanged.
					if( saveFileDialog.ShowDialog() == DialogResult.OK)
					{
						string filename = saveFileDialog.FileName;
						// The dialog adds the chosen type's extension to a name typed without one.
						bmp.Save(filename, System.IO.Path.GetExtension(filename).ToLower() == ".bmp" ?
							System.Drawing.Imaging.ImageFormat.Bmp : System.Drawing.Imaging.ImageFormat.Jpeg);
					}
					break;
				case "Undo":
					Undo();
					break;
				case "Redo":
                    Redo();
					break;	
				case "Grayscale Convert":
					// Switching on keeps a colour copy in bmpConvert and converts bmp, which also
					// pushes an undo snapshot. Switching off replaces bmp with a clone of that
					// copy, so edits made to the gray image in between are not kept, and then
					// disposes the copy.
					bGrayscale = ! bGrayscale;
					if( bGrayscale )
					{
						bmpConvert = (Bitmap) bmp.Clone();
						// Images 6 and 5 of the toolbar list mark the two states of the toggle.
						tlbBttConvert.ImageIndex = 6;						
						RGBtoGrayscale();
					}
					else
					{
						bmp = (Bitmap) bmpConvert.Clone();
						tlbBttConvert.ImageIndex = 5;
						bmpConvert.Dispose();
					}
					break;
				case "Show Histogram":
					m_bShowHisForm = !m_bShowHisForm;
					ShowHistogram();
					// Returns before the refresh below, since showing or hiding the histogram does
					// not change bmp.
					return;
				case "Zoom In":
					ZoomIn();
					break;
				case "Zoom Out":
					ZoomOut();
					break;
				case "Restore":
					Restore();
					break;
				case "About authors":
					ShowAbout();
					break;
				case "Shutdown Program":
					Application.Exit();
					break;
			}
            panelMain.Invalidate();
			m_histogram.CalcHistogram(bmp, true, true,true, true);			
			m_histogram.Refresh();
		}

		private void panelMain_MouseUp(object sender, System.Windows.Forms.MouseEventArgs e)
		{
			if (e.Button==MouseButtons.Left)
			{
				// Ends the drag started in MouseDown by restoring the cursor that MouseMove
				// changed.
				panelMain.Cursor = Cursors.Default;

			}
		}

		private void panelMain_MouseDown(object sender, System.Windows.Forms.MouseEventArgs e)
		{
			if (e.Button==MouseButtons.Left)
			{
				// Anchor for dragging: MouseMove scrolls by the distance from this point and then
				// moves the anchor.
				oldPoint.X = e.X;
				oldPoint.Y = e.Y;

			}
		}

		/// <summary>
		/// While the left button is held, drags the view by scrolling against the mouse. On every
		/// move it reports the bitmap coordinate under the pointer and, when that point is inside
		/// the image, the pixel's colour.
		/// </summary>
		private void panelMain_MouseMove(object sender, System.Windows.Forms.MouseEventArgs e)
		{
			int x=0, y=0;
			Color value;

			if (e.Button==MouseButtons.Left)
			{
				panelMain.Cursor = Cursors.SizeAll;
				Point point=new Point();
				// AutoScrollPosition reads back as negative offsets but is set with positive ones,
				// so the sign is flipped before the drag is added. Example: scrolled 100 px right
				// (reads -100) and mouse moved from 50 to 40 gives point.X = 100 + 10 = 110, so
				// the picture follows the mouse to the left.
				point.X=-this.panelMain.AutoScrollPosition.X;
				point.Y=-this.panelMain.AutoScrollPosition.Y;
				point.X+=oldPoint.X-e.X;
				point.Y+=oldPoint.Y-e.Y;

                // Negative scroll positions are clamped to 0.
                if(point.X < 0)
				{
					point.X = 0;
				}

				if(point.Y < 0)
				{
					point.Y = 0;
				}

				this.panelMain.AutoScrollPosition = point;
				oldPoint.X=e.X;
				oldPoint.Y=e.Y;
			}
			// Subtracting the negative scroll position turns panel coordinates into coordinates on
			// the scrolled canvas, and dividing by the zoom factor into pixels of the bitmap.
			x = (int)((e.X - this.panelMain.AutoScrollPosition.X) / arrZoom[ZoomIndex]);
            y = (int)((e.Y - this.panelMain.AutoScrollPosition.Y) / arrZoom[ZoomIndex]);
			// Example: the mouse at X 200, with the view scrolled 100 px (reads -100) and zoom
			// 2.0, gives (200 + 100) / 2 = 150.
			statusBarPanelPos.Text="(x,y)=("+x.ToString()+","+y.ToString()+")";
			if(bmp!=null)
				if(x<bmp.Width && y<bmp.Height && x>0 && y>0)
				{
					// GetPixel is reached only through the range check above, which keeps the
					// coordinate inside the bitmap.
					value = bmp.GetPixel(x,y);
					statusBarPanelRGB.Text = "(R,G,B)=("+value.R.ToString()+","+value.G.ToString()+","+value.B.ToString()+")";
				}
		}

		private void panelMain_Paint(object sender, System.Windows.Forms.PaintEventArgs e)
		{
			Graphics g = e.Graphics;

			// Draws the whole bitmap scaled by the current zoom, placed at the negative scroll
			// offset so the visible part lines up with the scroll bars.
			g.DrawImage(bmp, new Rectangle(panelMain.AutoScrollPosition.X, panelMain.AutoScrollPosition.Y,(int)(bmp.Width * arrZoom[ZoomIndex]),(int)(bmp.Height*arrZoom[ZoomIndex])));
			g.Dispose();            			
		}

		private void cntxtmenuItemThreshold_Click(object sender, System.EventArgs e)
		{
			arrUndoBitmap.Add(bmp.Clone());
			tlbBttUndo.Enabled=true;
			// The dialog offers 0 to 255 with 127 preselected, so the chosen level fits the byte
			// cast below.
			GetLevelDialog gldlg = new GetLevelDialog(0, 255, 127);
            gldlg.Text = "Select Threshold Level";
			if( gldlg.ShowDialog() == DialogResult.OK)
			{
				Filters.Threshold(bmp,(byte)gldlg.Value);				
			}      
			// Context-menu edits leave the histogram recalculation to Equalize by setting this
			// flag instead of recomputing.
			m_bCalcHistogram = true;
			panelMain.Invalidate();
		}

		/// <summary>
		/// Each colour-menu handler runs an operation that takes its own undo snapshot, then flags
		/// the histogram as stale and repaints.
		/// </summary>
		private void cntxtmenuItemInvert_Click(object sender, System.EventArgs e)
		{
			this.Invert();
			m_bCalcHistogram = true;
			panelMain.Invalidate();
		}

		private void cntxtmenuItemAdjust_Click(object sender, System.EventArgs e)
		{
			this.ColorFilter();
			m_bCalcHistogram = true;
			panelMain.Invalidate();
		}

		private void cntxtmenuItemSharpen_Click(object sender, System.EventArgs e)
		{
			this.Sharpen();
			m_bCalcHistogram = true;
			panelMain.Invalidate();
		}
		private void cntxtmenuItemBright_Click(object sender, System.EventArgs e)
		{
			this.Brightness();
			m_bCalcHistogram = true;
			panelMain.Invalidate();
		}

		private void cntxtmenuItemEmboss_Click(object sender, System.EventArgs e)
		{
			this.EmbossLaplacian();
			m_bCalcHistogram = true;
			panelMain.Invalidate();
		}

		private void cntxtmenuItemMeanRemove_Click(object sender, System.EventArgs e)
		{
			this.MeanRemoval();
			m_bCalcHistogram = true;
			panelMain.Invalidate();
		}

		/// <summary>
		/// Stretch, Equalize and Normalize each push their own undo snapshot, so this path needs
		/// none from the dispatcher.
		/// </summary>
		private void cntxtmenuItemStretch_Click(object sender, System.EventArgs e)
		{
			this.Stretch();
			m_bCalcHistogram = true;
			panelMain.Invalidate();			
		}

		private void cntxtmenuItemEqual_Click(object sender, System.EventArgs e)
		{
			this.Equalize();
			m_bCalcHistogram = true;
			panelMain.Invalidate();			
		}

		private void cntxtmenuItemNorm_Click(object sender, System.EventArgs e)
		{
			this.Normalize();
			m_bCalcHistogram = true;
			panelMain.Invalidate();			
		}

		private void menuItemNew_Click(object sender, System.EventArgs e)
		{
            NewImage();
			m_bCalcHistogram = true;
			panelMain.Invalidate();
		}

		/// <summary>
		/// Recomputes the histogram right after loading, so the next Equalize works on the new
		/// image's statistics.
		/// </summary>
		private void menuItemOpen_Click(object sender, System.EventArgs e)
		{
			OpenImage();
			panelMain.Invalidate();
			m_histogram.CalcHistogram(bmp, true, true,true, true);
			m_histogram.Refresh();
		}

		private void menuItemExit_Click(object sender, System.EventArgs e)
		{
			Application.Exit();
		}

		/// <summary>
		/// Undo and Redo do not recalculate the histogram, so they set the flag for Equalize.
		/// </summary>
		private void menuItemUndo_Click(object sender, System.EventArgs e)
		{
			Undo();
			m_bCalcHistogram = true;
		}

		private void menuItemRedo_Click(object sender, System.EventArgs e)
		{
			Redo();
			m_bCalcHistogram = true;
		}
		
		/// <summary>
		/// Reaches the shared dispatcher by position in BandHistogram, so the band's item order
		/// must stay Stretch, Equalize, Normalize.
		/// </summary>
		private void menuItemHisStretch_Click(object sender, System.EventArgs e)
		{
			outlookBar_ItemClicked(BandHistogram,BandHistogram.Items[0]);
		}

		private void menuItemHisEqual_Click(object sender, System.EventArgs e)
		{
			outlookBar_ItemClicked(BandHistogram,BandHistogram.Items[1]);
		}

		private void menuItemHisNorm_Click(object sender, System.EventArgs e)
		{
			outlookBar_ItemClicked(BandHistogram,BandHistogram.Items[2]);
		}

		private void menuItemShowHis_Click(object sender, System.EventArgs e)
		{
            ShowHistogram();
		}

		private void menuItemMean_Click(object sender, System.EventArgs e)
		{
			outlookBar_ItemClicked(BandFilter,BandFilter.Items[0]);
		}

		private void menuItemMedian_Click(object sender, System.EventArgs e)
		{
			outlookBar_ItemClicked(BandFilter,BandFilter.Items[1]);		
		}

		private void menuItemGaussian_Click(object sender, System.EventArgs e)
		{
			outlookBar_ItemClicked(BandFilter,BandFilter.Items[2]);	
		}
		private void menuItemCustom_Click(object sender, System.EventArgs e)
		{
			outlookBar_ItemClicked(BandFilter,BandFilter.Items[3]);				
		}

		private void menuItemSobel_Click(object sender, System.EventArgs e)
		{
			outlookBar_ItemClicked(BandEdgeDetection, BandEdgeDetection.Items[0]);
		}

		private void menuItemPrewitt_Click(object sender, System.EventArgs e)
		{
			outlookBar_ItemClicked(BandEdgeDetection, BandEdgeDetection.Items[1]);	
		}

		private void menuItemLap4_Click(object sender, System.EventArgs e)
		{
			outlookBar_ItemClicked(BandEdgeDetection, BandEdgeDetection.Items[2]);	
		}

		private void menuItemLap8_Click(object sender, System.EventArgs e)
		{
			outlookBar_ItemClicked(BandEdgeDetection, BandEdgeDetection.Items[3]);	
		}

		private void menuItemLOG4_Click(object sender, System.EventArgs e)
		{
			outlookBar_ItemClicked(BandEdgeDetection, BandEdgeDetection.Items[4]);	
		}

		private void menuItemLOG8_Click(object sender, System.EventArgs e)
		{
			outlookBar_ItemClicked(BandEdgeDetection, BandEdgeDetection.Items[5]);	
		}

		private void menuItemFFT_Click(object sender, System.EventArgs e)
		{
			// Items[0] of BandTransform is FFT Forward and Items[1] is FFT Backward, matching the
			// order they are added in InitOutlookBar.
			outlookBar_ItemClicked(BandTransform, BandTransform.Items[0]);	
		}

		private void menuItemIFFT_Click(object sender, System.EventArgs e)
		{
			outlookBar_ItemClicked(BandTransform, BandTransform.Items[1]);
		}		
		/// <summary>
		/// Shows a fixed help text listing what each menu, the toolbar and the right-click menu
		/// offer.
		/// </summary>
		private void menuItemContent_Click(object sender, System.EventArgs e)
		{
			MessageBox.Show("File: New, Open and Exit.\n" +
				"Edit: Undo and Redo.\n" +
				"Histogram: Stretch, Equalize, Normalize and Show.\n" +
				"Filter: Mean, Median, Gaussian and a custom 3x3 filter.\n" +
				"Edge detection: Sobel, Prewitt, Laplace and LOG masks.\n" +
				"Image Transformation: FFT Forward and Backward.\n" +
				"Toolbar: New, Open, Save, Undo, Redo, Zoom, Histogram, Grayscale, Colour filters, About and Exit.\n" +
				"Right click on the picture: the colour filters.",
				"Contents",MessageBoxButtons.OK,MessageBoxIcon.Information);
		}


		private void menuItemAbout_Click(object sender, System.EventArgs e)
		{
			ShowAbout();
		}


		//Process
		private void NewImage() 
		{
			// The old bitmap is released before it is replaced; the undo and redo lists hold their
			// own clones.
			bmp.Dispose();
			bmp = new Bitmap(panelMain.Width , panelMain.Height  );
		}

		/// <summary>
		/// Loads the chosen file into bmp, shows its size and pixel format, and starts a fresh
		/// history. The grayscale and FFT states are reset and both snapshot lists are cleared,
		/// since their images belong to the previous file. Cancelling the dialog changes nothing.
		/// </summary>
		private void OpenImage() 
		{
			if(openFileDialog.ShowDialog()==DialogResult.OK)
			{
				bmp.Dispose();
				// Read from a copy in memory, so the file is not kept locked while it is shown.
				bmp= new Bitmap(new System.IO.MemoryStream(System.IO.File.ReadAllBytes(openFileDialog.FileName)));
				int width=bmp.Width;
				int height=bmp.Height;
				System.Drawing.Imaging.PixelFormat format = bmp.PixelFormat;
				statusBarPanelInfo.Text="Width="+width.ToString()+" Height="+height.ToString()+"  "+format.ToString();
				panelMain.AutoScroll=true;
				// The scroll extent is set to the image's native size here.
				panelMain.AutoScrollMinSize = new Size(width, height);
				bGrayscale = false;
				bTransformed = false;

				tlbBttUndo.Enabled=false;
				tlbBttRedo.Enabled=false;
				arrUndoBitmap.Clear();
				arrRedoBitmap.Clear();
			}
		}

		/// <summary>
		/// Moves one step back: the current bitmap is cloned onto the redo list, and the last undo
		/// entry becomes bmp and is removed. Example: with 2 entries, idx is 2, entry 1 is restored
		/// and 1 remains, so Undo stays enabled; when idx is 1, Undo is disabled afterwards. An
		/// empty list returns without change.
		/// </summary>
		private void Undo()
		{
			int idx=arrUndoBitmap.Count;
			if(idx==0)
				return;
			tlbBttRedo.Enabled=true;
			arrRedoBitmap.Add(bmp.Clone());
			bmp= (Bitmap)arrUndoBitmap[idx-1];
			arrUndoBitmap.RemoveAt(idx-1);
			if(idx-1==0)
				tlbBttUndo.Enabled=false;
			panelMain.Invalidate();
		}

		/// <summary>
		/// Mirror of Undo with the two lists swapped.
		/// </summary>
		private void Redo()
		{
			int idx=arrRedoBitmap.Count;
			if(idx==0)
				return;
			tlbBttUndo.Enabled=true;
			arrUndoBitmap.Add(bmp.Clone());
			bmp= (Bitmap)arrRedoBitmap[idx-1];
			arrRedoBitmap.RemoveAt(idx-1);
			if(idx-1==0)
				tlbBttRedo.Enabled=false;			
			panelMain.Invalidate();
		}

		/// <summary>
		/// Converts bmp to gray in place through direct memory access, after pushing an undo
		/// snapshot. The bits are locked in 24bpp RGB layout, so every pixel is exactly three
		/// bytes, whatever the bitmap's own format.
		/// </summary>
		unsafe public void RGBtoGrayscale()
		{
            arrUndoBitmap.Add(bmp.Clone());
			tlbBttUndo.Enabled=true;
			System.Drawing.Imaging.BitmapData bmData = bmp.LockBits(new Rectangle(0, 0, bmp.Width, bmp.Height), System.Drawing.Imaging.ImageLockMode.ReadWrite, System.Drawing.Imaging.PixelFormat.Format24bppRgb);
			int stride = bmData.Stride;
			System.IntPtr Scan0 = bmData.Scan0;
			System.Byte r,g,b;

			unsafe 
			{
				byte *p = (byte *)(void *)Scan0;

				// Rows are padded to a multiple of four bytes, so nOffset skips the padding after
				// each row's pixels. Example: width 5 gives 15 pixel bytes, a stride of 16 and an
				// nOffset of 1.
				int nOffset = stride - bmp.Width*3;

				for(int y=0; y < bmp.Height; ++y)
				{
					// The weights 0.299, 0.587 and 0.114 sum to 1, so the result stays within 0 to
					// 255. Pure red 255 gives 76.245, which is stored as 76.
					for(int x=0; x < bmp.Width; ++x )
					{   
						// In 24bpp memory the byte order is blue, green, red. All three bytes then
						// get the same gray value.
						b=*p; g=*(p+1); r=*(p+2);
						*p++ = *p++= *p++=(byte)(0.299*r+0.587*g+0.114*b);
					}
					p += nOffset;
				}
			}
			// Unlocking writes the gray values back into the bitmap.
			bmp.UnlockBits(bmData);
		}

		public void ShowAbout()
		{	
			AboutDlg  dlgAbout = new AboutDlg();
            dlgAbout.ShowDialog();
		}

		public void ShowHistogram()
		{
			m_histogram.ShowHideHistogramColor();
		}

		public void Invert()
		{
			arrUndoBitmap.Add(bmp.Clone());
			tlbBttUndo.Enabled=true;
			Filters.Invert(bmp);
		}

		/// <summary>
		/// Steps one entry up the zoom table and updates the buttons at the boundaries. Index 9
		/// disables Zoom In, reaching 1 from 0 re-enables Zoom Out, and reaching 3 or 4 switches
		/// Restore off or on. The scroll extent then matches the scaled bitmap; for example, 400 px
		/// wide at 2.0 gives 800.
		/// </summary>
		public void ZoomIn()
		{
			if (ZoomIndex < 9)
            {
                ZoomIndex++;
            }

			switch(ZoomIndex)
			{
				case 9:
					tlbBttZoomIn.Enabled = false;
					break;
				case 1:
					tlbBttZoomOut.Enabled = true;
					break;
				case 3:
					tlbBttRestore.Enabled = false;
					break;
				case 4:
					tlbBttRestore.Enabled = true;
					break;
			}
			panelMain.AutoScrollMinSize = new Size((int)(this.bmp.Width* this.arrZoom[ZoomIndex]),(int)(this.bmp.Height* this.arrZoom[ZoomIndex]));	
		}

		/// <summary>
		/// Mirror of ZoomIn: index 0 disables Zoom Out, 8 re-enables Zoom In after the top, and 3
		/// or 2 switch Restore off or on.
		/// </summary>
		public void ZoomOut()
		{
			if (ZoomIndex > 0)
			{
				ZoomIndex--;			
			}
			
			switch(this.ZoomIndex)
			{
				case 0:
					tlbBttZoomOut.Enabled = false;
					break;
				case 8:
					tlbBttZoomIn.Enabled = true;
					break;
				case 3:
					tlbBttRestore.Enabled = false;
					break;
				case 2:
					tlbBttRestore.Enabled = true;
					break;
			}
			
			panelMain.AutoScrollMinSize = new Size((int)(this.bmp.Width* this.arrZoom[ZoomIndex]),(int)(this.bmp.Height* this.arrZoom[ZoomIndex]));	
		}


		/// <summary>
		/// Returns to 1.0 and enables both zoom buttons, whatever step the zoom was at.
		/// </summary>
		public void Restore()
		{
			this.ZoomIndex = 3;
			tlbBttRestore.Enabled = false;

			if (!tlbBttZoomOut.Enabled)
			{
				tlbBttZoomOut.Enabled = true;
			}

			if (!tlbBttZoomIn.Enabled)
			{
				tlbBttZoomIn.Enabled = true;
			}

			panelMain.AutoScrollMinSize = new Size((int)(this.bmp.Width* this.arrZoom[ZoomIndex]),(int)(this.bmp.Height* this.arrZoom[ZoomIndex]));	
		}

		/// <summary>
		/// The snapshot is pushed before the dialog opens; the channel amounts come from the
		/// dialog's Red, Green and Blue.
		/// </summary>
		public void ColorFilter()
		{
			arrUndoBitmap.Add(bmp.Clone());
			tlbBttUndo.Enabled=true;

			ColorInputDialog colorInputDialog = new ColorInputDialog();
	
			colorInputDialog.Text = "Color Adjustment";
            
			if( colorInputDialog.ShowDialog() == DialogResult.OK )
			{
				Filters.ColorAdjust(bmp, colorInputDialog.Red, colorInputDialog.Green, colorInputDialog.Blue);
			}
		}

		public void Sharpen()
		{
			arrUndoBitmap.Add(bmp.Clone());
			tlbBttUndo.Enabled=true;
			Filters.Sharpen(bmp);
		}
	
		public void Brightness()
		{
			arrUndoBitmap.Add(bmp.Clone());
			tlbBttUndo.Enabled=true;

			// Range -255 to 255 with 0 preselected, so the default leaves the image unchanged in
			// value.
			GetLevelDialog gldlg = new GetLevelDialog(-255,255,0);
			gldlg.Text = "Select Brightness Value";

			if( gldlg.ShowDialog() == DialogResult.OK )
			{
				Filters.Brightness(bmp, gldlg.Value);

			}
		}

		public void MeanRemoval()
		{			
			arrUndoBitmap.Add(bmp.Clone());
			tlbBttUndo.Enabled=true;
			Filters.MeanRemoval(bmp);
		}
		
		public void EmbossLaplacian()
		{
			arrUndoBitmap.Add(bmp.Clone());
			tlbBttUndo.Enabled=true;
			Filters.EmbossLaplacian(bmp);
		}

		public void Equalize()
		{
			arrUndoBitmap.Add(bmp.Clone());
			tlbBttUndo.Enabled=true;
			// The histogram is recalculated here only while m_bCalcHistogram is set, and the flag
			// is then cleared. The context menus, File > New and Edit > Undo and Redo set it, as
			// they change the picture without recalculating. Otherwise the statistics last
			// computed by the dispatcher, the toolbar or File > Open are used.
			if(m_bCalcHistogram)
			{
				m_histogram.CalcHistogram(bmp,true,true,true,true);
				m_bCalcHistogram = false;
			}
			// The result replaces bmp rather than editing the existing object.
			bmp =  m_histogram.Equalize(bmp);

		}

		/// <summary>
		/// No CalcHistogram call is made here, unlike in Equalize and Normalize.
		/// </summary>
		public void Stretch()
		{
			arrUndoBitmap.Add(bmp.Clone());
			tlbBttUndo.Enabled=true;
			bmp = m_histogram.Stretch(bmp);
            
		}

		/// <summary>
		/// Always recalculates before normalizing, regardless of m_bCalcHistogram, and leaves that
		/// flag as it is.
		/// </summary>
		public void Normalize()
		{
			arrUndoBitmap.Add(bmp.Clone());
			tlbBttUndo.Enabled=true;
			m_histogram.CalcHistogram(bmp, true, true,true, true);
			bmp =  m_histogram.Normalize(bmp);
		}
			
		public void MeanFilter()
		{  
			Filters.Smooth(bmp,1);
		}	

		public void MedianFilter()
		{
			Filters.MedianFilter(bmp);
		}
		
		public void GaussianFilter()
		{
			Filters.GaussianFilter(bmp);
		}

		/// <summary>
		/// Applies the 3x3 matrix from the dialog only when OK is pressed; the dispatcher has
		/// already taken a snapshot by then.
		/// </summary>
		public void CustomFilter()
		{
			CustomFilterDialog dlgCustomFilter = new CustomFilterDialog();
			if( dlgCustomFilter.ShowDialog() == DialogResult.OK )
			{
				Filters.ApplyConv3x3(bmp, dlgCustomFilter.matrix);
				panelMain.Invalidate();
			}		
		}

		public void Prewitt()
		{
			Filters.PrewittEdgeDetection(bmp);
		}

		public void Sobel()
		{
			Filters.SobelEdgeDetection(bmp);
		}

		public void Laplace4()
		{
			Filters.Laplace4EdgeDetection(bmp);
		}

		public void Laplace8()
		{
			Filters.Laplace8EdgeDetection(bmp);
		}
		public void LOG4()
		{
			Filters.LOG4EdgeDetection(bmp);
		}

		public void LOG8()
		{
			Filters.LOG8EdgeDetection(bmp);
		}

		/// <summary>
		/// Replaces bmp through the ref argument with the forward transform, sets bTransformed for
		/// IFFT, and shows the new size and format.
		/// </summary>
		public void FFT()
		{
			fft.FourierForward(ref bmp);
			bTransformed = true;
			int width=bmp.Width;
			int height=bmp.Height;
			System.Drawing.Imaging.PixelFormat format = bmp.PixelFormat;
			statusBarPanelInfo.Text="Width="+width.ToString()+" Height="+height.ToString()+"  "+format.ToString();
		}

		/// <summary>
		/// When bTransformed is set, the result comes from the parameterless overload on the fft
		/// object that ran the forward pass; otherwise the current bitmap itself is passed in by
		/// ref. Either way the flag is then cleared, so a second backward transform takes the ref
		/// path.
		/// </summary>
		public void IFFT()
		{
			if (!bTransformed)
			{
				fft.FourierBackward(ref bmp);
			}
			else
			{
				bmp = fft.FourierBackward();
			}
			bTransformed = false;

			int width=bmp.Width;
			int height=bmp.Height;
			System.Drawing.Imaging.PixelFormat format = bmp.PixelFormat;
			statusBarPanelInfo.Text="Width="+width.ToString()+" Height="+height.ToString()+"  "+format.ToString();
		}

	}
}
