/*
 * Shows a clickable map inside a window and lets the user drill down from a whole-country image to
 * region or prefecture images, then pick a racecourse, either to hand back its code or to start an
 * analysis of it. A MapInfo table built in the constructor links each entry to its parent page, a
 * mask colour or a hit rectangle, and an optional course code. The mouse handlers sample the pixel
 * under the pointer from a scaled copy of the shown bitmap and match it against the entries of the
 * current page. When a comma-separated course filter is set, CheckHoldingJo decides whether an
 * entry leads to a listed course; matches get a plain tooltip, others get an extra icon and ignore
 * clicks. For a selected course, the window either closes (windowType 1) or opens a menu, runs the
 * chosen analysis, and writes an operation-history record.
 */
using System;
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using System.Windows.Media;
using System.Windows.Media.Imaging;

namespace AnalyzeUma
{
	/// <summary>
	/// MapWindow.xaml の相互作用ロジック
	/// </summary>
	public partial class MapWindow : Window
	{
		/// <summary>
		/// One node of the map tree: either a drill-down area matched by mask colour (PushColor and
		/// MapImageKey set) or a course matched by rectangle (SelectCode set); entry 0 is the root
		/// with PageNo -1.
		/// </summary>
		private struct MapInfo
		{
			/// <summary>
			/// Index in mapInfo of the parent entry; an entry is active only while mapPageNo equals
			/// this value, and ButtonBack_Click moves to it.
			/// </summary>
			public int		PageNo;				// ページ
			/// <summary>
			/// Compared with Color.ToString() of the sampled pixel, so it must use that "#AARRGGBB"
			/// text form; an empty value turns colour matching off.
			/// </summary>
			public string	PushColor;			// 押下色
			public string	MapImageKey;		// 地図リソースキー
			/// <summary>
			/// Hit rectangle in the source image's coordinates; it is multiplied by the display
			/// factor before each test, and a zero-size rectangle never matches.
			/// </summary>
			public Rect		SelectRect;			// 選択範囲
			public string	TitleMessage;		// タイトルメッセージ
			/// <summary>
			/// Course code; a non-empty value marks a leaf that CheckHoldingJo compares with the
			/// filter list and that becomes mapJoCode on selection.
			/// </summary>
			public string	SelectCode;			// 選択コード
			public string	TipMessage;			// ヒントメッセージ
			public void InitMapInfo(int pageNo
									, string pushColor
									, string mapImageKey
									, Rect selectRect
									, string titleMessage
									, string selectCode
									, string tipMessage)
			{
				this.PageNo			= pageNo;
				this.PushColor		= pushColor;
				this.MapImageKey	= mapImageKey;
				this.SelectRect		= selectRect;
				this.TitleMessage	= titleMessage;
				this.SelectCode		= selectCode;
				this.TipMessage		= tipMessage;
			}
		}
		
		/// <summary>
		/// 1 and 2 pick the deeper region tables in the constructor; any other value, including the
		/// default 0, picks the prefecture table.
		/// </summary>
		private int				mapType;			// 地図タイプ
		/// <summary>
		/// 1 gives a centred, sized window that really closes after a course is picked; any other
		/// value fills the work area and is only hidden on close.
		/// </summary>
		private int				windowType;			// ウィンドウタイプ
		/// <summary>
		/// Read by CheckHoldingJo; toggled by ButtonChange_Click and forced to 1 by
		/// Window_Activated whenever a filter is present.
		/// </summary>
		private int				holdingMode;		// 開催場所モード（0：地図のまま、１：開催場所のみ）
		/// <summary>
		/// Title text captured at construction; every region change starts from it and replaces
		/// "全国）" with the region title.
		/// </summary>
		private string			baseTitle		= "";
		/// <summary>
		/// A value below 0 means "centre horizontally"; windowTop uses the same rule vertically.
		/// </summary>
		private double			windowLeft		= -1;
		private double			windowTop		= -1;
		/// <summary>
		/// Set by a press on the title area and cleared on mouse-up; Window_MouseMove drags the
		/// window only while it is true.
		/// </summary>
		private bool			moveWindowFlag	= false;

		/// <summary>
		/// Pointer position within the window at the press that started a drag.
		/// </summary>
		private Point			pointMouse		= new Point(-1,-1);
		/// <summary>
		/// Position of the last left press on the map, or (-1,-1) when there is none; Image_MouseUp
		/// ignores releases while it is unset.
		/// </summary>
		private Point			pointMap		= new Point(-1,-1);
		/// <summary>
		/// Index of the entry whose image is shown; starts at 0 (the root), and only entries whose
		/// PageNo equals it are hit-tested.
		/// </summary>
		private int				mapPageNo;
		/// <summary>
		/// Code of the last picked course; cleared to "" on drilling into an area, on Back and on
		/// Exit.
		/// </summary>
		private string			mapJoCode		= "";
		/// <summary>
		/// Comma-separated course codes; an empty or blank string turns off all filtering and the
		/// 開催 button.
		/// </summary>
		private string			mapHoldingJoCode = "";
		/// <summary>
		/// Reused for every history write; it is cleared before it is filled again.
		/// </summary>
		private Common.FO_Parameter	_fo_param;

		/// <summary>
		/// Tree table indexed by mapNo; parents must come before their children, because
		/// CheckHoldingJo only scans forward from the entry it is given.
		/// </summary>
		private MapInfo[]		mapInfo;

		/// <summary>
		/// 開催場所
		/// </summary>
        public string JoCode
        {
            // Holds a value after a course click and is cleared by navigation or Exit, so it is
            // meaningful once the window has closed after a pick.
            get { return this.mapJoCode; }
        }
		/// <summary>
		/// 開催絞込み
		/// </summary>
		public string HoldingJoCode
		{
            get { return this.mapHoldingJoCode; }
		}

		/// <summary>
		/// コンストラクタ
		/// </summary>
		public MapWindow( int MapType = 0,int WindowType = 0,double WindowLeft = -1,double WindowTop = -1)
		{
			// Exceptions, including ones rethrown by SetWindowShowPoint, are logged here, so the
			// window can still be created in a partly set-up state.
			try
			{
				this.InitializeComponent();
				this._fo_param = new Common.FO_Parameter();

				this.mapType		= MapType;
				this.windowType		= WindowType;
				this.windowTop		= WindowTop;
				this.windowLeft		= WindowLeft;

				// ツールチップのクリア
				MapToolTipText.Visibility	= Visibility.Hidden;
				MapToolTipImage.Visibility	= Visibility.Hidden;
				// 戻るボタンの非表示
				btnBack.Visibility			= Visibility.Hidden;
				// 条件ボタン表示
				btnChange.Visibility		= Visibility.Hidden;

				// The label's content set in the XAML becomes the base title, later edited by
				// replacing "全国）".
				this.baseTitle	= TitleLabel.Content.ToString();
				this.Title		= TitleLabel.Content.ToString();

				// 地図初期化
				if ( this.mapType == 1 )
				{
					// Table with six areas on the root page and courses directly under them:
					// entries 1–6 have PageNo 0, and entries 7–16 point to area indices 1–6.
					ImageMap.Source = this.FindResource( "MAP0_01_JAPAN"   ) as BitmapImage;
					this.mapInfo = new MapInfo[17];		// 地域＋競馬場
					// Root entry; its PageNo of -1 is never equal to a page index, and its image
					// key is reloaded when Back reaches page 0.
					this.mapInfo[ 0].InitMapInfo( -1, "",                  "MAP0_01_JAPAN"    , new Rect(  0,  0,   0,   0), ""    , ""  , ""    );
					this.mapInfo[ 1].InitMapInfo(  0, "#8080E0FF", "MAP1_01_HOKKAIDO" , new Rect(  0,  0,   0,   0), "北海道", "" , "札幌・函館競馬場" );
					this.mapInfo[ 2].InitMapInfo(  0, "#C04040FF", "MAP1_02_TOUHOKU"  , new Rect(  0,  0,   0,   0), "東北"    , "" , "福島競馬場"     );
					this.mapInfo[ 3].InitMapInfo(  0, "#40E040FF", "MAP1_03_KANTOU"   , new Rect(  0,  0,   0,   0), "関東"    , "" , "東京・中山競馬場");
					this.mapInfo[ 4].InitMapInfo(  0, "#C060E0FF", "MAP1_04_CYUUBU"   , new Rect(  0,  0,   0,   0), "中部"    , "" , "中京・新潟競馬場");
					this.mapInfo[ 5].InitMapInfo(  0, "#C0C060FF", "MAP1_05_KINKI"    , new Rect(  0,  0,   0,   0), "近畿"    , "" , "京都・阪神競馬場");
					this.mapInfo[ 6].InitMapInfo(  0, "#00C0C0FF", "MAP1_08_KYUUSYUU" , new Rect(  0,  0,   0,   0), "九州"    , "" , "小倉競馬場"     );
					// Course rectangles are in source-image pixels; for example, (426,810,102,118)
					// is scaled by the display factor on each mouse event.
					this.mapInfo[ 7].InitMapInfo(  1, "", ""                , new Rect(426,810,102,118), ""    , "01", "札幌競馬場"     );
					this.mapInfo[ 8].InitMapInfo(  1, "", ""                , new Rect(226,1130,102,118), ""    , "02", "函館競馬場"     );
					this.mapInfo[ 9].InitMapInfo(  2, "", ""                , new Rect(610,1114,102,118), ""    , "03", "福島競馬場"     );
					this.mapInfo[10].InitMapInfo(  4, "", ""                , new Rect(1242, 205, 102,118), ""    , "04", "新潟競馬場"     );
					this.mapInfo[11].InitMapInfo(  3, "", ""                , new Rect(494,808, 102,118), ""    , "05", "東京競馬場"     );
					this.mapInfo[12].InitMapInfo(  3, "", ""                , new Rect(668,790, 102,118), ""    , "06", "中山競馬場"     );
					this.mapInfo[13].InitMapInfo(  4, "", ""                , new Rect(302,970, 102,118), ""    , "07", "中京競馬場"     );
					this.mapInfo[14].InitMapInfo(  5, "", ""                , new Rect(730,472, 102,118), ""    , "08", "京都競馬場"     );
					this.mapInfo[15].InitMapInfo(  5, "", ""                , new Rect(512,564, 102,118), ""    , "09", "阪神競馬場"     );
					this.mapInfo[16].InitMapInfo(  6, "", ""                , new Rect(950,242, 102,118), ""    , "10", "小倉競馬場"     );
				}
				else if ( this.mapType == 2 )
				{
					// Three-level table: areas 1–6 on the root, prefecture entries 8, 9 and 14–19
					// under an area, and courses 20–29 under a prefecture (course 20 sits directly
					// under area 1).
					ImageMap.Source = this.FindResource( "MAP0_01_JAPAN"   ) as BitmapImage;
					this.mapInfo = new MapInfo[30];		// 地域＋競馬場
					this.mapInfo[ 0].InitMapInfo( -1, "",                  "MAP0_01_JAPAN"    , new Rect(  0,  0,   0,   0), ""    , ""  , ""    );
					this.mapInfo[ 1].InitMapInfo(  0, "#8080E0FF", "MAP2_01_HOKKAIDO" , new Rect(  0,  0,   0,   0), "北海道", "" , "札幌・函館競馬場" );
					this.mapInfo[ 2].InitMapInfo(  0, "#C04040FF", "MAP0_02_TOUHOKU"  , new Rect(  0,  0,   0,   0), "東北"    , "" , "福島競馬場"     );
					this.mapInfo[ 3].InitMapInfo(  0, "#40E040FF", "MAP0_03_KANTOU"   , new Rect(  0,  0,   0,   0), "関東"    , "" , "東京・中山競馬場");
					this.mapInfo[ 4].InitMapInfo(  0, "#C060E0FF", "MAP0_04_CYUUBU"   , new Rect(  0,  0,   0,   0), "中部"    , "" , "中京・新潟競馬場");
					this.mapInfo[ 5].InitMapInfo(  0, "#C0C060FF", "MAP0_05_KINKI"    , new Rect(  0,  0,   0,   0), "近畿"    , "" , "京都・阪神競馬場");
					this.mapInfo[ 6].InitMapInfo(  0, "#00C0C0FF", "MAP0_08_KYUUSYUU" , new Rect(  0,  0,   0,   0), "九州"    , "" , "小倉競馬場"     );
					// Indices 7 and 10–13 are left at their default values (PageNo 0, null
					// strings, zero rectangle), so they never match a colour or a rectangle on the
					// root page.
					this.mapInfo[ 8].InitMapInfo(  2, "#C04040FF", "MAP2_03_FUKUSHIMA", new Rect(  0,  0,   0,   0), "福島"    , "" , "福島競馬場"     );
					this.mapInfo[ 9].InitMapInfo(  4, "#40E0E0FF", "MAP2_04_NIIGATA" , new Rect(  0,  0,   0,   0), "新潟"    , "" , "新潟競馬場"     );
					this.mapInfo[14].InitMapInfo(  3, "#40E040FF", "MAP2_05_TOKYO"   , new Rect(  0,  0,   0,   0), "東京"    , "" , "東京競馬場"     );
					this.mapInfo[15].InitMapInfo(  3, "#40A0E0FF", "MAP2_06_CHIBA"   , new Rect(  0,  0,   0,   0), "千葉"    , "" , "中山競馬場"     );
					this.mapInfo[16].InitMapInfo(  4, "#C060E0FF", "MAP2_07_AICHI"   , new Rect(  0,  0,   0,   0), "愛知"    , "" , "中京競馬場"     );
					this.mapInfo[17].InitMapInfo(  5, "#C0A0A0FF", "MAP2_08_KYOTO"   , new Rect(  0,  0,   0,   0), "京都"    , "" , "京都競馬場"     );
					this.mapInfo[18].InitMapInfo(  5, "#C0C060FF", "MAP2_09_HYOGO"   , new Rect(  0,  0,   0,   0), "兵庫"    , "" , "阪神競馬場"     );
					this.mapInfo[19].InitMapInfo(  6, "#00C0C0FF", "MAP2_10_FUKUOKA" , new Rect(  0,  0,   0,   0), "福岡"    , "" , "小倉競馬場"     );
					// The PageNo values 1, 8, 9 and 14–19 name the parent entry's index, not a
					// level number.
					this.mapInfo[20].InitMapInfo(  1, "", ""                , new Rect(426,810,102,118), ""    , "01", "札幌競馬場"     );
					this.mapInfo[21].InitMapInfo(  1, "", ""                , new Rect(226,1130,102,118), ""    , "02", "函館競馬場"     );
					this.mapInfo[22].InitMapInfo(  8, "", ""                , new Rect(870,310, 102,118), ""    , "03", "福島競馬場"     );
					this.mapInfo[23].InitMapInfo(  9, "", ""                , new Rect(1114,402, 102,118), ""    , "04", "新潟競馬場"     );
					this.mapInfo[24].InitMapInfo( 14, "", ""                , new Rect(737,728, 102,118), ""    , "05", "東京競馬場"     );
					this.mapInfo[25].InitMapInfo( 15, "", ""                , new Rect(300,404, 102,118), ""    , "06", "中山競馬場"     );
					this.mapInfo[26].InitMapInfo( 16, "", ""                , new Rect(310,520, 102,118), ""    , "07", "中京競馬場"     );
					this.mapInfo[27].InitMapInfo( 17, "", ""                , new Rect(932,1093, 102,118), ""    , "08", "京都競馬場"     );
					this.mapInfo[28].InitMapInfo( 18, "", ""                , new Rect(1063,790, 102,118), ""    , "09", "阪神競馬場"     );
					this.mapInfo[29].InitMapInfo( 19, "", ""                , new Rect(1080,54, 102,118), ""    , "10", "小倉競馬場"     );
				}
				else
				{
					// Two-level table: nine prefecture areas (1–9) on the root page and one course
					// under each, except for the area at index 1, which has two.
					ImageMap.Source = this.FindResource( "MAP0_00_JAPAN"   ) as BitmapImage;
					this.mapInfo = new MapInfo[20];		// 競馬場のみ
					this.mapInfo[ 0].InitMapInfo( -1, "",                  "MAP0_00_JAPAN"    , new Rect(  0,  0,   0,   0), ""    , ""  , ""    );
					this.mapInfo[ 1].InitMapInfo(  0, "#8080E0FF", "MAP2_01_HOKKAIDO" , new Rect(  0,  0,   0,   0), "北海道", "" , "札幌・函館競馬場" );
					this.mapInfo[ 2].InitMapInfo(  0, "#C04040FF", "MAP2_03_FUKUSHIMA", new Rect(  0,  0,   0,   0), "福島"    , "" , "福島競馬場"     );
					this.mapInfo[ 3].InitMapInfo(  0, "#40E0E0FF", "MAP2_04_NIIGATA" , new Rect(  0,  0,   0,   0), "新潟"    , "" , "新潟競馬場"     );
					this.mapInfo[ 4].InitMapInfo(  0, "#40E040FF", "MAP2_05_TOKYO"   , new Rect(  0,  0,   0,   0), "東京"    , "" , "東京競馬場"     );
					this.mapInfo[ 5].InitMapInfo(  0, "#40A0E0FF", "MAP2_06_CHIBA"   , new Rect(  0,  0,   0,   0), "千葉"    , "" , "中山競馬場"     );
					this.mapInfo[ 6].InitMapInfo(  0, "#C060E0FF", "MAP2_07_AICHI"   , new Rect(  0,  0,   0,   0), "愛知"    , "" , "中京競馬場"     );
					this.mapInfo[ 7].InitMapInfo(  0, "#C0A0A0FF", "MAP2_08_KYOTO"   , new Rect(  0,  0,   0,   0), "京都"    , "" , "京都競馬場"     );
					this.mapInfo[ 8].InitMapInfo(  0, "#C0C060FF", "MAP2_09_HYOGO"   , new Rect(  0,  0,   0,   0), "兵庫"    , "" , "阪神競馬場"     );
					this.mapInfo[ 9].InitMapInfo(  0, "#00C0C0FF", "MAP2_10_FUKUOKA" , new Rect(  0,  0,   0,   0), "福岡"    , "" , "小倉競馬場"     );
					this.mapInfo[10].InitMapInfo(  1, "", ""                , new Rect(426,810,102,118), ""    , "01", "札幌競馬場"     );
					this.mapInfo[11].InitMapInfo(  1, "", ""                , new Rect(226,1130,102,118), ""    , "02", "函館競馬場"     );
					this.mapInfo[12].InitMapInfo(  2, "", ""                , new Rect(870,310, 102,118), ""    , "03", "福島競馬場"     );
					this.mapInfo[13].InitMapInfo(  3, "", ""                , new Rect(1114,402, 102,118), ""    , "04", "新潟競馬場"     );
					this.mapInfo[14].InitMapInfo(  4, "", ""                , new Rect(737,728, 102,118), ""    , "05", "東京競馬場"     );
					this.mapInfo[15].InitMapInfo(  5, "", ""                , new Rect(300,404, 102,118), ""    , "06", "中山競馬場"     );
					this.mapInfo[16].InitMapInfo(  6, "", ""                , new Rect(310,520, 102,118), ""    , "07", "中京競馬場"     );
					this.mapInfo[17].InitMapInfo(  7, "", ""                , new Rect(932,1093, 102,118), ""    , "08", "京都競馬場"     );
					this.mapInfo[18].InitMapInfo(  8, "", ""                , new Rect(1063,790, 102,118), ""    , "09", "阪神競馬場"     );
					this.mapInfo[19].InitMapInfo(  9, "", ""                , new Rect(1080,54, 102,118), ""    , "10", "小倉競馬場"     );
				}

				// ウィンドウ表示位置を設定
				SetWindowShowPoint();
			}
			catch( Exception err )
			{
				Common.LM.ExceptionMessage( err );
			}
		}

		/// <summary>
		/// ウィンドウ表示位置設定
		/// </summary>
		public void SetWindowShowPoint()
		{
			try
			{
				// 画面サイズ
				double windowWidth;
				double windowHigh;
				// Modeless layout: one third of the work-area width and half its height; for
				// example, a 1920×1040 work area gives 640×520.
				if( windowType == 1 )
				{
					// モーダレス
					windowWidth = SystemParameters.WorkArea.Width / 3;
					windowHigh  = SystemParameters.WorkArea.Height / 2;
					// 左座標
					if( windowLeft >= 0 )
					{
						Left = windowLeft;
					}
					else
					{
						// With no given position, the window is centred; the example above gives
						// Left (1920-640)/2 = 640 and Top (1040-520)/2 = 260.
						Left = ( SystemParameters.WorkArea.Width - windowWidth ) / 2;
					}
					// 上座標
					if( windowTop >= 0 )
					{
						Top  = windowTop;
					}
					else
					{
						Top  = ( SystemParameters.WorkArea.Height - windowHigh ) / 2;
					}
					Width  = windowWidth;
					Height = windowHigh;
				}
				else
				{
					// メインウィンドウ固定
					windowWidth = SystemParameters.WorkArea.Width ;
					windowHigh  = SystemParameters.WorkArea.Height ;

					// Fixed layout below and to the right of an offset of 200 by 87, filling the
					// rest of the work area; for 1920×1040 this gives 1720×953.
					Left = 200;
					Top  = 87;
					Width  = windowWidth - Left ;
					Height = windowHigh - Top ;
				}

				Thickness marignBorder = new Thickness();
				marignBorder.Left = 0;
				marignBorder.Top = 0;
				marignBorder.Right = 0;
				marignBorder.Bottom = 0;
				// A zero clip margin makes the taskbar thumbnail show the whole window.
				this.TaskbarItemInfo.ThumbnailClipMargin = marignBorder;
			}
			catch( Exception err )
			{
				// Passed back up to the caller; the constructor catches it and logs it.
				throw err;
			}
		}
		#region 開催絞込み判定
		/// <summary>
		/// 開催絞込み判定
		/// </summary>
		private bool CheckHoldingJo( int mapNo )
		{
			try
			{
				// With no filter, every entry counts as selectable.
				if( this.mapHoldingJoCode.Trim() == "" )
				{
					return( true );
				}
				// Mode 0 (全て) shows the map as is, so the filter is ignored even when it is set.
				if( this.holdingMode == 0 )
				{
					return( true );
				}

				// 開催タイプの判定
				string[] holdjo = this.mapHoldingJoCode.Split( ',' );
				// Starts by scanning the siblings of mapNo, the entries on the same page; mapNo
				// itself always passes the PageNo test on the first pass.
				int nextPageNo = this.mapInfo[ mapNo ].PageNo;
				// Only entries at or after mapNo are looked at, which relies on children being
				// stored after their parent.
				for( int i = mapNo ; i < this.mapInfo.Count() ; i++ )
				{
					MapInfo work = this.mapInfo[ i ];
					if( work.PageNo == nextPageNo )
					{
						// Returns true as soon as a scanned course code equals a non-empty item of
						// the filter list; empty items, as in "05,,06", are skipped.
						if( work.SelectCode != "" )
						{
							foreach( string jocd in holdjo )
							{
								if( jocd != "" )
								{
									if( work.SelectCode == jocd )
									{
										return( true );
									}
								}
							}
						}
						else if( i == mapNo )
						{
							// When mapNo is an area, the scan switches to its children (PageNo ==
							// mapNo), and any child area is checked recursively. For example, with
							// mapType 2 and filter "05", entry 3 leads to its child 14 and then to
							// course 24 with code "05", so the result is true.
							nextPageNo = i;
						}
						else if( CheckHoldingJo( i ) )
						{
							return( true );
						}
					}
				}
			}
			catch( Exception err )
			{
				// Any failure is logged and counted as "not held".
				Common.LM.ExceptionMessage( err );
			}
			return( false );
		}
		#endregion

		#region [イベント] ウィンドウ イベント

		#region ウィンドウ Closing イベント
		/// <summary>
		/// ウィンドウ Closing イベント
		/// 閉じる。
		/// </summary>
		private void Window_Closing(object sender, System.ComponentModel.CancelEventArgs e)
		{
			try
			{
				// 終了時以外は閉じることが出来ないように
				if( Common.AppClose == false )
				{
					// Unless the application is shutting down, a non-modeless map cancels the
					// close and just hides, so the same instance can be shown again.
					if( this.windowType != 1 )
					{
						// ユーザー操作で閉じる時
						e.Cancel	= true;
						// ウィンドウを表示しない(非表示にする)
						this.Visibility = Visibility.Hidden;
					}
				}
			}
			catch( Exception err )
			{
				Common.LM.ExceptionMessage( err );
			}
		}
		#endregion
		#region アクティブ イベント
		private void Window_Activated(object sender, System.EventArgs e)
		{
			try
			{
				// 開催絞込みがあれば表示
				if( this.mapHoldingJoCode.Trim() != "" )
				{
					// Runs on every activation, so a switch to 全τ made with the button goes back
					// to 開催 whenever the window is activated again while a filter is set.
					this.holdingMode		    = 1;
					this.btnChange.Visibility	= Visibility.Visible;
					this.btnChange.Content	    = "開催";
					this.btnChange.Pushed 	    = true;
				}
			}
			catch( Exception err )
			{
				Common.LM.ExceptionMessage( err );
			}
		}
		#endregion

		#endregion

		#region [イベント] 地図 イベント

		#region 地図 マウス押下イベント
		/// <summary>
		/// 地図 マウス押下イベント
		/// </summary>
		private void Image_MouseDown(object sender, MouseButtonEventArgs e)
		{
			try
			{
				// 左ボタンが押されているかと、コントロールが押されているか
				if(e.LeftButton == MouseButtonState.Pressed)
				{
					// Remembers where the press happened; Image_MouseUp hit-tests this press
					// position, not the release position.
					Point pos = e.GetPosition(ImageMap); //コントロール内のマウスの位置を取得
					pointMap = pos;
				}
			}
			catch( Exception err )
			{
				Common.LM.ExceptionMessage( err );
			}
		}
		#endregion
		#region 地図 マウス押上イベント
		/// <summary>
		/// 地図 マウス押上イベント
		/// </summary>
		private void Image_MouseUp(object sender, MouseButtonEventArgs e)
		{
			ItemSelectWindos itemSelect;
			bool rtn = false;

			try
			{
				// When Common.Answer is null, releases on the map do nothing.
				if(Common.Answer != null )
				{
					// 地図の押下判定
					if (pointMap.X != -1 && pointMap.Y != -1) 
					{
						TransformedBitmap tb = new TransformedBitmap();
						tb.BeginInit();
						// The bitmap is rescaled to the displayed height so that pixel coordinates
						// match the pointer position inside ImageMap.
						double factor = this.ImageMap.ActualHeight / ImageMap.Source.Height;
						tb.Source = (BitmapSource)ImageMap.Source;
						tb.Transform = new ScaleTransform( factor,factor );
						tb.EndInit();

						int stride = tb.PixelWidth * (tb.Format.BitsPerPixel + 7) / 8; 
						byte[] pixelByteArray = new byte[4];

						// ピクセル取得位置の作成
						Point pixelPoint = new Point( pointMap.X , pointMap.Y );
						// Clamps the sample point into the scaled bitmap, so CopyPixels always
						// reads a rectangle inside the image, for example X=-3 becomes 0.
						if( pixelPoint.X < 0 ) pixelPoint.X = 0;
						if( pixelPoint.Y < 0 ) pixelPoint.Y = 0;
						if( pixelPoint.X >= tb.PixelWidth ) pixelPoint.X = tb.PixelWidth - 1;
						if( pixelPoint.Y >= tb.PixelHeight ) pixelPoint.Y = tb.PixelHeight - 1;

						// ピクセル取得
						var pixelRect = new Int32Rect((int)pixelPoint.X, (int)pixelPoint.Y, 1, 1);
						tb.CopyPixels(pixelRect, pixelByteArray, stride, 0);

						// The four copied bytes are passed in order as alpha, red, green and blue,
						// and the resulting colour text is compared with PushColor below.
						Color pixel = Color.FromArgb(pixelByteArray[0]
													, pixelByteArray[1]
													, pixelByteArray[2]
													, pixelByteArray[3]);

						// 項目の矩形内(押された箇所)判定
						for( int mapNo = 0; mapNo < this.mapInfo.Count() ; mapNo++ )
						{
							// Only entries on the current page are tested; for each one, the
							// colour test runs before the rectangle test, and the first match ends
							// the loop.
							MapInfo work = this.mapInfo[ mapNo ];
							if( work.PageNo == this.mapPageNo )
							{
								if(( work.PushColor != "" )
								&& ( work.PushColor == pixel.ToString() ))
								{
									// 開催絞込み判定
									bool chkHolding = CheckHoldingJo( mapNo );
									// An area that leads to no filtered course is ignored when
									// clicked, while in Image_MouseMove it still gets a tooltip
									// with the warning icon.
									if( chkHolding == false )
									{
										return;
									}
									// 地域判定
									this.TitleLabel.Content = this.baseTitle;
									if( work.TitleMessage != "" )
									{
										// Rebuilds the title from baseTitle, so titles from
										// earlier drill-downs do not build up.
										this.TitleLabel.Content = this.TitleLabel.Content.ToString().Replace( "全国）" , work.TitleMessage + "）" );
									}
									this.Title = this.TitleLabel.Content.ToString();
									ImageMap.Source = this.FindResource( work.MapImageKey ) as BitmapImage;
									// Entering an area makes its index the new page, so its
									// children become the clickable entries.
									this.mapPageNo = mapNo;
									MapToolTipText.Visibility	= Visibility.Hidden;
									MapToolTipImage.Visibility	= Visibility.Hidden;
									btnBack.Visibility			= Visibility.Visible;
									this.mapJoCode = "";
									return;
								}
								// Scales the rectangle to display size; for example, with factor
								// 0.5, (426,810,102,118) becomes (213,405,51,59), and a point at X
								// 213–263 and Y 405–463 hits.
								Rect rect = work.SelectRect;
								rect.X *= factor;
								rect.Y *= factor;
								rect.Width *= factor;
								rect.Height *= factor;
								if( (  rect.X <= pixelRect.X )
								&&  ( rect.X + rect.Width > pixelRect.X )
								&&  ( rect.Y <= pixelRect.Y )
								&&  ( rect.Y + rect.Height > pixelRect.Y ) )
								{
									// 開催絞込み判定
									bool chkHolding = CheckHoldingJo( mapNo );
									if( chkHolding == false )
									{
										return;
									}
									// 競馬場選択
									this.mapJoCode = work.SelectCode;
									// Modeless use: the picked code stays in mapJoCode, and the
									// window closes without opening the analysis menu.
									if( this.windowType == 1 )
									{
										MapToolTipText.Visibility	= Visibility.Hidden;
										MapToolTipImage.Visibility	= Visibility.Hidden;
										this.Close();
										break;
									}
									// 表示位置の設定
									Point m_TopLeft		 = new Point( SystemParameters.WorkArea.Width , SystemParameters.WorkArea.Height);
									Point m_ScreenTopLeft = new Point( 0 , 0 );
									// The screen point of the press is divided by these factors
									// before it is compared with the work area and the popup's
									// Width and Height.
									double xFactor	= Common.GetScreenFactor().Width;
									double yFactor	= Common.GetScreenFactor().Height;

									// 統合メニュー表示場所
									itemSelect = new ItemSelectWindos( ItemSelectWindos.Category.AnalyzeContentMap , "" , null );
									// The title uses the current tooltip text, which
									// Image_MouseMove set to this course's TipMessage while the
									// pointer was over it.
									itemSelect.OriginalTitle = "分析内容（開催場所：" + MapToolTipText.Text + "）";

									// 押下した位置に表示
									m_ScreenTopLeft = ImageMap.PointToScreen(new Point(pointMap.X, pointMap.Y));
									m_ScreenTopLeft.Y = m_ScreenTopLeft.Y / yFactor ;
									m_ScreenTopLeft.X = m_ScreenTopLeft.X / xFactor ;

									// 右にずらしても表示できない場合は、左に表示する
									if( m_ScreenTopLeft.X + itemSelect.Width > m_TopLeft.X )
									{
										// If the popup would run past the right edge, it is opened
										// to the left of the press; if it would also run past the
										// bottom, it is moved up as well.
										m_ScreenTopLeft = ImageMap.PointToScreen(new Point(pointMap.X - itemSelect.Width, pointMap.Y));
										m_ScreenTopLeft.Y = m_ScreenTopLeft.Y / yFactor ;
										m_ScreenTopLeft.X = m_ScreenTopLeft.X / xFactor ;

										// 下にずらしても表示できない場合は、上に表示する
										if( m_ScreenTopLeft.Y  + itemSelect.Height > m_TopLeft.Y )
										{
											m_ScreenTopLeft = ImageMap.PointToScreen(new Point(pointMap.X - itemSelect.Width, pointMap.Y - itemSelect.Height) );
											m_ScreenTopLeft.Y = m_ScreenTopLeft.Y / yFactor ;
											m_ScreenTopLeft.X = m_ScreenTopLeft.X / xFactor ;
										}
									}
									// 下にずらしても表示できない場合は、上に表示する
									if( m_ScreenTopLeft.Y  + itemSelect.Height > m_TopLeft.Y )
									{
										// Only the bottom overflows: the popup is moved above the
										// press but keeps the press's X.
										m_ScreenTopLeft = ImageMap.PointToScreen(new Point(pointMap.X, pointMap.Y - itemSelect.Height) );
										m_ScreenTopLeft.Y = m_ScreenTopLeft.Y / yFactor ;
										m_ScreenTopLeft.X = m_ScreenTopLeft.X / xFactor ;
									}
									itemSelect.TopPoint		= m_ScreenTopLeft.Y;
									itemSelect.LeftPoint	= m_ScreenTopLeft.X;

									// 座標位置を押されていない有効位置に戻す
									pointMap.X = -1;
									pointMap.Y = -1;

									// 不要ですが素早く流す
									MapToolTipText.Visibility	= Visibility.Hidden;
									MapToolTipImage.Visibility	= Visibility.Hidden;

									// pointMap was reset before the modal dialog, so a later
									// release on the map without a new press does nothing.
									itemSelect.ShowDialog();
									// An empty SelectCode means the menu was left without a
									// choice, and nothing is run.
									if( itemSelect.SelectCode != "" )
									{
										// 分析を開始します。　よろしいでしょうか
										MessageBoxResult resultinput = Common.LM.MsgBoxResult( "分析を開始します。よろしいでしょうか？" , MessageBoxImage.Question, MessageBoxButton.YesNo, "確認" );
										// Declining returns at once; finally still closes the wait
										// display, and rtn stays false, so no folder is opened.
										if( resultinput == MessageBoxResult.No )
										{
											return;
										}

										// 分析対象期間設定
										bool cancel = false;
										bool noData = true;
										// The range runs from 1 January of the previous year to
										// today; the "01/01" in the format is literal text, and
										// removing "/" gives yyyyMMdd strings such as yyyy0101.
										string sysday = System.DateTime.Today.AddYears( -1 ).ToString( "yyyy/01/01" );
										string today = System.DateTime.Now.ToString( "yyyy/MM/dd" );
										string daystring = System.DateTime.Today.AddYears( -1 ).ToString( "yyyy/01/01" );
										daystring += "～";
										daystring += System.DateTime.Now.ToString( "yyyy/MM/dd" );

										// 統合分析開始待ち表示
										Common.Wait.Messege = "処理中" ;
										// A code that matches no case leaves rtn false and noData
										// true, which leads to the "no data" message.
										switch(( Common.AnalyzeContentMap )Common.CIntEx( itemSelect.SelectCode ))
										{
											case Common.AnalyzeContentMap.KeibajoOdds			:
												// 競馬場単複枠オッズ
												AnalyzeRaceCourseWinOdds raceCourseWinOddsExe = new AnalyzeRaceCourseWinOdds();
												raceCourseWinOddsExe.JyoCd = this.mapJoCode;
												// The course name comes from the tooltip text left
												// by the last mouse move over this course.
												raceCourseWinOddsExe.JyoNm = this.MapToolTipText.Text;
												raceCourseWinOddsExe.DateFrom = sysday.Replace( "/" , "" );
												raceCourseWinOddsExe.DateTo = today.Replace( "/" , "" );
												raceCourseWinOddsExe.DateString = daystring;
												raceCourseWinOddsExe.Target = Common.AnalyzeTargetRaceCourse.WinOdds;
												// Common.GsbWaitShow runs the analysis while the
												// wait display is shown; the flags are read from the
												// analyzer after it returns.
												rtn = Common.GsbWaitShow( true , raceCourseWinOddsExe.AnalyzeRaceCourseWinOddsExecute );
												cancel = raceCourseWinOddsExe.CancelFlag;
												noData = raceCourseWinOddsExe.NoDataFlag;
												break;
											case Common.AnalyzeContentMap.KeibajoWakujun		:
												// 競馬場枠順別成績
												AnalyzeRaceCourseFrameOrder raceCourseFrameOrderExe = new AnalyzeRaceCourseFrameOrder();
												raceCourseFrameOrderExe.JyoCd = this.mapJoCode;
												raceCourseFrameOrderExe.JyoNm = this.MapToolTipText.Text;
												raceCourseFrameOrderExe.DateFrom = sysday.Replace( "/" , "" );
												raceCourseFrameOrderExe.DateTo = today.Replace( "/" , "" );
												raceCourseFrameOrderExe.DateString = daystring;
												rtn = Common.GsbWaitShow( true , raceCourseFrameOrderExe.AnalyzeRaceCourseFrameOrderExecute );
												cancel = raceCourseFrameOrderExe.CancelFlag;
												noData = raceCourseFrameOrderExe.NoDataFlag;
												break;
											case Common.AnalyzeContentMap.KeibajoBakenHaito		:
												// 競馬場馬券配当
												AnalyzeRaceBettingTicket raceBettingExe = new AnalyzeRaceBettingTicket();
												raceBettingExe.JyoCd = this.mapJoCode;
												raceBettingExe.JyoNm = this.MapToolTipText.Text;
												raceBettingExe.DateFrom = sysday.Replace( "/" , "" );
												raceBettingExe.DateTo = today.Replace( "/" , "" );
												raceBettingExe.DateString = daystring;
												rtn = Common.GsbWaitShow( true , raceBettingExe.AnalyzeRaceCourseBettingTicketExecute );
												cancel = raceBettingExe.CancelFlag;
												noData = raceBettingExe.NoDataFlag;
												break;
											case Common.AnalyzeContentMap.KeibajoNinki			:
												// 人気別成績
												AnalyzeRaceCoursePopular popularExe = new AnalyzeRaceCoursePopular();
												popularExe.JyoCd = this.mapJoCode;
												popularExe.JyoNm = this.MapToolTipText.Text;
												popularExe.DateFrom = sysday.Replace( "/" , "" );
												popularExe.DateTo = today.Replace( "/" , "" );
												popularExe.DateString = daystring;
												popularExe.Target = Common.AnalyzeTargetRaceCourse.Popular;
												rtn = Common.GsbWaitShow( true , popularExe.AnalyzeRaceCoursePopularExecute );
												cancel = popularExe.CancelFlag;
												noData = popularExe.NoDataFlag;
												break;
											case Common.AnalyzeContentMap.KeibajoKyakushitsu	:
												// 脚質別成績
												AnalyzeRaceCourseFootQuality footExe = new AnalyzeRaceCourseFootQuality();
												footExe.JyoCd = this.mapJoCode;
												footExe.JyoNm = this.MapToolTipText.Text;
												footExe.DateFrom = sysday.Replace( "/" , "" );
												footExe.DateTo = today.Replace( "/" , "" );
												footExe.DateString = daystring;
												footExe.Target = Common.AnalyzeTargetRaceCourse.FootQuality;
												rtn = Common.GsbWaitShow( true , footExe.AnalyzeRaceCourseFootQualityExeCute );
												cancel = footExe.CancelFlag;
												noData = footExe.NoDataFlag;
												break;
										}
										// Cancel takes priority over no-data; only when neither
										// flag is set is the run treated as an error.
										if( !rtn )
										{
											if( cancel )
											{
												Common.LM.MsgBox( "キャンセルされました。" , MessageBoxImage.Exclamation, MessageBoxButton.OK, "情報" );
											}
											else if( noData )
											{
												Common.LM.MsgBox( "分析対象データがありません。" , MessageBoxImage.Asterisk, MessageBoxButton.OK, "情報" );
											}
											else
											{
												// Any error text left in Common.AppJRAVAN is written
												// to the error log before the failure message.
												if( !Common.AppJRAVAN.BriraRenErrString.Trim().Equals("") )
												{
													// DB処理エラー
													Common.LM.ErrLog( Common.AppJRAVAN.BriraRenErrString );
												}
												Common.LM.MsgBox( "分析失敗" , MessageBoxImage.Error, MessageBoxButton.OK, "エラー" );
											}
										}
										else
										{
											// 分析成功
											string message = "分析成功" ;
											Common.LM.MsgBox( message , MessageBoxImage.Asterisk, MessageBoxButton.OK, "情報" );
										}

										// The history record is written after every confirmed run,
										// whatever the result, with key 0 for the menu choice, 10
										// for the course code, and 2 and 3 for the dates with
										// slashes.
										_fo_param.Clear();
										_fo_param.FO_KeyKbn = Common.MenuKbn.Operation;
										_fo_param.FO_KeyNo = "1";
										_fo_param.FO_SearchConditions.Add( 0, itemSelect.SelectCode);
										_fo_param.FO_SearchConditions.Add( 10, mapJoCode);
										_fo_param.FO_SearchConditions.Add( 2, sysday);
										_fo_param.FO_SearchConditions.Add( 3, today);
										Common.AppUma.FO_SEARCHCONDITIONSDataWrite( _fo_param );
										// A missing-data status counts as success for the history
										// write; other statuses show an error only if error text
										// is present.
										switch( Common.AppUma.BriraRenErrStatus )
										{
											case BriraRen.BriraRen.ERR_STATUS.NO_ERR:
											case BriraRen.BriraRen.ERR_STATUS.ERR_DATA_NOT_FOUND:
												break;
											default:
												if( !Common.AppUma.BriraRenErrString.Trim().Equals("") )
												{
													Common.LM.MsgBox( "操作履歴の登録に失敗しました。" , MessageBoxImage.Error, MessageBoxButton.OK, "エラー" );
													Common.LM.ErrLog( Common.AppUma.BriraRenErrString );
												}
												break;
										}
									}
									break;
								}
							}
						}
					}
				}
			}
			catch( Exception err )
			{
				// The wait display is also closed again in finally, so it is closed on both the
				// success and the failure path.
				Common.GsbWaitClose();
				Common.LM.ExceptionMessage( err );
			}
			finally
			{
				// The output folder opens only after a run that succeeded.
				Common.GsbWaitClose();
				if ( rtn == true )
				{
					Common.OutputFolderOpen();
				}
			}
		}
		#endregion
		#region 地図 マウス移動イベント
		/// <summary>
		/// 地図 マウス移動イベント
		/// </summary>
		private void Image_MouseMove(object sender, MouseEventArgs e)
		{
			try
			{
				// posWnd places the tooltip in window coordinates, while pos is used for sampling
				// the map pixel.
				Point pos = e.GetPosition(ImageMap); //コントロール内のマウスの位置を取得
				Point posWnd = e.GetPosition( this );

				TransformedBitmap tb = new TransformedBitmap();
				tb.BeginInit();

				// Uses the same scaling and clamping as Image_MouseUp, so hover results match what
				// a click at the same spot would select.
				double factor = this.ImageMap.ActualHeight / ImageMap.Source.Height;
				tb.Source = (BitmapSource)ImageMap.Source;
				tb.Transform = new ScaleTransform( factor,factor );
				tb.EndInit();

				int stride = tb.PixelWidth * (tb.Format.BitsPerPixel + 7) / 8; 
				byte[] pixelByteArray = new byte[4];

				// ピクセル取得位置の作成
				Point pixelPoint = new Point( pos.X , pos.Y );
				if( pixelPoint.X < 0 ) pixelPoint.X = 0;
				if( pixelPoint.Y < 0 ) pixelPoint.Y = 0;
				if( pixelPoint.X >= tb.PixelWidth ) pixelPoint.X = tb.PixelWidth - 1;
				if( pixelPoint.Y >= tb.PixelHeight ) pixelPoint.Y = tb.PixelHeight - 1;

				// ピクセル取得
				var pixelRect = new Int32Rect((int)pixelPoint.X, (int)pixelPoint.Y, 1, 1);
				tb.CopyPixels(pixelRect, pixelByteArray, stride, 0);

				Color pixel = Color.FromArgb(pixelByteArray[0]
											, pixelByteArray[1]
											, pixelByteArray[2]
											, pixelByteArray[3]);

				// 項目の矩形内(マウスが重なった箇所のマスク色か矩形)判定
				for( int mapNo = 0; mapNo < this.mapInfo.Count() ; mapNo++ )
				{
					MapInfo work = this.mapInfo[ mapNo ];
					if( work.PageNo == this.mapPageNo )
					{
						if(( work.PushColor != "" )
						&& ( work.PushColor == pixel.ToString() ))
						{
							// 開催絞込み判定
							bool chkHolding = CheckHoldingJo( mapNo );

							// 地域
							MapToolTipText.Text = work.TipMessage;
							// The tooltip follows the pointer; its text is later read by
							// Image_MouseUp as the course name.
							MapToolTipText.Margin = new Thickness( posWnd.X, posWnd.Y, 0, 0 );
							MapToolTipText.Padding = new Thickness( 5, 5, 5, 5 );
							MapToolTipText.Visibility = Visibility.Visible;
							if( ! chkHolding )
							{
								// A filtered-out entry gets a wider left padding so that the
								// warning image, placed 2 units inside the same corner, sits
								// beside the text.
								MapToolTipText.Padding = new Thickness( 26, 5, 5, 5 );
								MapToolTipImage.Margin = new Thickness( posWnd.X + 2, posWnd.Y + 2, 0, 0 );
								MapToolTipImage.Visibility = Visibility.Visible;
							}
							return;
						}
						// Rectangle test for course entries on the current page, with the same
						// scaling as in Image_MouseUp.
						Rect rect = work.SelectRect;
						rect.X *= factor;
						rect.Y *= factor;
						rect.Width *= factor;
						rect.Height *= factor;
						if( (  rect.X <= pixelRect.X )
						&&  ( rect.X + rect.Width > pixelRect.X )
						&&  ( rect.Y <= pixelRect.Y )
						&&  ( rect.Y + rect.Height > pixelRect.Y ) )
						{
							// 開催絞込み判定
							bool chkHolding = CheckHoldingJo( mapNo );

							// 競馬場
							MapToolTipText.Text = work.TipMessage;
							MapToolTipText.Margin = new Thickness( posWnd.X, posWnd.Y, 0, 0 );
							MapToolTipText.Padding = new Thickness( 5, 5, 5, 5 );
							MapToolTipText.Visibility = Visibility.Visible;
							if( ! chkHolding )
							{
								MapToolTipText.Padding = new Thickness( 26, 5, 5, 5 );
								MapToolTipImage.Margin = new Thickness( posWnd.X + 2, posWnd.Y + 2, 0, 0 );
								MapToolTipImage.Visibility = Visibility.Visible;
							}
							return;
						}
					}
				}
				// Reached only when no entry on the page matched, so both tooltip parts are
				// hidden.
				MapToolTipText.Visibility	= Visibility.Hidden;
				MapToolTipImage.Visibility	= Visibility.Hidden;
			}
			catch( Exception err )
			{
				Common.LM.ExceptionMessage( err );
			}
		}
		#endregion
		#region 地図 ﾏｳｽｶｰｿﾙ範囲外移動イベント
		/// <summary>
		/// 地図 ﾏｳｽｶｰｿﾙ範囲外移動イベント
		/// </summary>
		private void Image_MouseLeave(object sender, MouseEventArgs e)
		{
			try
			{
				// Leaving the map forgets the press, so a drag that ends outside the map and comes
				// back does not count as a click.
				pointMap.X = -1;
				pointMap.Y = -1;
			}
			catch( Exception err )
			{
				Common.LM.ExceptionMessage( err );
			}
		}
		#endregion

		#endregion

		#region [イベント] 終了 処理

		#region 終了 ボタン クリックイベント
		/// <summary>
		/// 終了 ボタン クリックイベント
		/// </summary>
		private void ButtonExit_Click(object sender, RoutedEventArgs e)
		{
			try
			{
				// Closes the window held in Common.Map rather than this instance; when closing is
				// cancelled in Window_Closing, the map is only hidden.
				this.mapJoCode = "";
				if( Common.Map != null )
				{
					Common.Map.Close();
				}
			}
			catch( Exception err )
			{
				Common.LM.ExceptionMessage( err );
			}
		}
		#endregion

		#endregion

		#region [イベント] 戻る ボタン処理

		#region 戻る ボタン クリックイベント
		/// <summary>
		/// 戻る ボタン クリックイベント
		/// </summary>
		private void ButtonBack_Click(object sender, RoutedEventArgs e)
		{
			try
			{
				// メイン地図を表示
				this.mapJoCode = "";
				// Moves to the parent entry; Back is hidden at page 0, whose PageNo of -1 would
				// not be a valid index.
				this.mapPageNo = this.mapInfo[ this.mapPageNo ].PageNo;
				MapInfo work = this.mapInfo[ this.mapPageNo ];
				ImageMap.Source = this.FindResource( work.MapImageKey ) as BitmapImage;
				// The title and Back button are restored only on reaching the root; intermediate
				// pages keep the title they had.
				if( this.mapPageNo == 0 )
				{
					btnBack.Visibility = Visibility.Hidden;
					this.TitleLabel.Content	= this.baseTitle;
					if( work.TitleMessage != "" )
					{
						this.TitleLabel.Content	= this.TitleLabel.Content.ToString().Replace( "全国）" , work.TitleMessage + "）" );
					}
					this.Title = this.TitleLabel.Content.ToString();
				}
			}
			catch( Exception err )
			{
				Common.LM.ExceptionMessage( err );
			}
		}
		#endregion

		#endregion

		#region [イベント] 地図条件 ボタン処理

		#region 地図条件 ボタン クリックイベント
		/// <summary>
		/// 地図条件 ボタン クリックイベント
		/// </summary>
		private void ButtonChange_Click(object sender, RoutedEventArgs e)
		{
			try
			{
				// Flips between 1 (開催) and 0 (全て); the new mode applies to the next CheckHoldingJo
				// calls from hover and click.
				if( this.holdingMode == 0 )
				{
					this.holdingMode		 = 1;
					this.btnChange.Content	 = "開催";
					this.btnChange.Pushed 	= true;
				}
				else
				{
					this.holdingMode		 = 0;
					this.btnChange.Content	 = "全て";
					this.btnChange.Pushed 	= false;
				}
			}
			catch( Exception err )
			{
				Common.LM.ExceptionMessage( err );
			}
		}
		#endregion

		#endregion

		#region [イベント] マウス処理

		#region 移動 マウスアップイベント
		/// <summary>
		/// 移動 マウスアップイベント
		/// </summary>
		private void Window_MouseUp(object sender, MouseButtonEventArgs e)
		{
			// Ends any window drag started in Title_MouseDown.
			try
			{
				// 地図マウスフラグをfalseにする
				this.moveWindowFlag = false;
			}
			catch( Exception err )
			{
				Common.LM.ExceptionMessage( err );
			}
		}
		#endregion
		#region 移動 マウス押下イベント
		/// <summary>
		/// 移動 マウス押下イベント
		/// </summary>
		private void Title_MouseDown(object sender, MouseEventArgs e)
		{
			try
			{
				// 左ボタンが押されているかと、コントロールが押されているか
				if(e.LeftButton == MouseButtonState.Pressed)
				{
					//コントロール内のマウスの位置を取得
					Point pos = e.GetPosition(this);
					// The press offset is stored once; because the window follows the pointer, the
					// pointer's position inside the window returns to this offset after each move.
					this.pointMouse = pos;

					// 地図マウスフラグをtrueにする
					this.moveWindowFlag = true;
				}
			}
			catch( Exception err )
			{
				Common.LM.ExceptionMessage( err );
			}
		}
		#endregion
		#region 移動 マウス移動イベント
		/// <summary>
		/// 移動 マウス移動イベント
		/// </summary>
		private void Window_MouseMove(object sender, MouseEventArgs e)
		{
			// Moves the window by how far the pointer has drifted from the stored offset, and only
			// while the left button is held and a drag is active.
			try
			{
				// 左ボタンが押されているかのチェック
				if(e.LeftButton == MouseButtonState.Pressed)
				{
					//コントロール内のマウスの位置を取得
					Point pos = e.GetPosition(this);

					// 地図マウスフラグのtrueのチェック
					if( this.moveWindowFlag == true )
					{
						// ウィンドウ位置を移動
						this.Left += pos.X - this.pointMouse.X;
						this.Top  += pos.Y - this.pointMouse.Y;
					}
				}
			}
			catch( Exception err )
			{
				Common.LM.ExceptionMessage( err );
			}
		}
		#endregion

		#endregion
	}
}
