/*
 * Edits the stored favorites in a small draggable window. Records are loaded through
 * Common.AppUma, sorted by priority, and shown as numbered rows; each row is a label and a push
 * button taken from a pool of 99 that is built once and reused. Selecting a row copies its fields
 * into three text boxes, and edits go back into the in-memory list only when another row is
 * selected, so every reader of the selected row takes the text boxes instead. Moving and deleting
 * rows change only the in-memory list until saving, which validates every row, updates or deletes
 * stored records against a snapshot taken at load, and reloads. Closing asks for confirmation
 * while the current state differs from that snapshot.
 */
using System;
using System.Text;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using System.Collections.Generic;

namespace AnalyzeUma
{
	// XAMLのコードビハインド
	/// <summary>
	/// FavoriteSettingWindow.xaml の相互作用ロジック
	/// </summary>
	public partial class FavoriteSettingWindow : Window
	{
		// レースのお気に入りボタンのリストコントロール
		private List<Label> _PriorityNo;
		/// <summary>
		/// Parallel to _PriorityNo by index: index i of both lists and of _FavoriteListData
		/// describe the same displayed row. Only 99 entries are built, so records beyond the 99th
		/// have no row to appear in.
		/// </summary>
		private List<MiroTia.PushButton> _Favorite;

		// 画面表示（初期値、変更前値
		private List<mFavoriteListData> _FavoriteListData;
		/// <summary>
		/// Rows as loaded, in sorted order. Because the element type is a struct, edits to
		/// _FavoriteListData leave these values unchanged. MfnCompInputData compares against it
		/// index by index, and btnAdd_Click uses its KeyNo values to decide what to update or
		/// delete.
		/// </summary>
		private List<mFavoriteListData> _FavoriteListData_Befor;

		// 画面移動
		private bool moveWindowFlag = false;   // 画面ドラッグフラグ
		/// <summary>
		/// Cursor position relative to the window when the title was pressed. It stays valid while
		/// dragging because the window moves along with the cursor.
		/// </summary>
		private Point pointMouse = new Point(-1.0, -1.0);   // マウスのポインタ保存

		/// <summary>
		/// Index of the selected row, or -1 when none. Handlers reset it to -1 before calling
		/// SelectbtnFavorite so the text boxes are not written into whatever row now sits at the
		/// old index.
		/// </summary>
		private int SelectActiveRow = -1;

		/// <summary>
		/// True when loading found no data. It makes first activation and a successful save close
		/// the window, and it skips the unsaved-changes prompt.
		/// </summary>
		private bool NotDataFlg = false; 
		/// <summary>
		/// Limits the work in Window_Activated to the first activation, since that event fires each
		/// time the window regains focus.
		/// </summary>
		private bool InitFlg = false;

		/// <summary>
		/// コンストラクタ
		/// </summary>
		public FavoriteSettingWindow()
		{
			try
			{
                InitializeComponent();
                InitFlg = true;
                // ItemClear builds the controls and loads data; a failed load only sets
                // NotDataFlg, and the message and close happen later in Window_Activated.
                ItemClear();
            }
			catch (Exception ex)
			{
				throw ex;
			}
		}

		// フォームがアクティブになったら発生するイベント
		private void Window_Activated(object sender, EventArgs e)
		{
			try
			{
				if (InitFlg)
				{
					// Tooltips depend on the widths the buttons get from layout, so they are
					// recomputed once the window is shown. _FavoriteListData stays null when no
					// load succeeded.
					if (_FavoriteListData != null)
					{
						for (var i = 0; i <= _FavoriteListData.Count - 1; i++)
						{
							FavoriteButtonToolTipChange(_Favorite[i]);
						}
					}
					if(NotDataFlg)
					{
						Common.LM.MsgBox("お気に入りデータが存在しないため画面を閉じます。", MessageBoxImage.Information, MessageBoxButton.OK, "情報");
						this.Close();
					}
					else
					{
						// Selecting row 0 fills the text boxes; with an empty list no row becomes
						// selected.
						SelectbtnFavorite(0);
						txtName.Focus();
					}
					InitFlg = false;
					NotDataFlg = false;
				}
			}
			catch (Exception ex)
			{
				throw ex;
			}
		}

		// CLOSEイベント
		private void Window_Closing(object sender, System.ComponentModel.CancelEventArgs e)
		{
			string msg;

			try
			{
				// MfnCompInputData returns true when nothing differs from the snapshot, so the
				// prompt appears only for unsaved edits while data exists; answering No cancels
				// the close.
				if (!(NotDataFlg) && (!MfnCompInputData()))
				{
					msg = "変更内容が登録されていません。" + Environment.NewLine + "登録しないで閉じますか？";
					if (Common.LM.MsgBoxResult(msg, MessageBoxImage.Question, MessageBoxButton.YesNo, "確認") == MessageBoxResult.No)
					{
						e.Cancel = true;
					}
				}
			}
			catch (Exception ex)
			{
				Common.LM.ExceptionMessage(ex);
			}
		}

		// ボタン[閉じる]のクリックイベント
		private void btnClose_Click(object sender, RoutedEventArgs e)
		{
			try
			{
				this.Close();
			}
			catch (Exception ex)
			{
				Common.LM.ExceptionMessage(ex);
			}
		}

        private void btnMoveUp_Click(object sender, RoutedEventArgs e)
		{
			try
			{
				// Row 0 has no row above it, and -1 means nothing is selected.
				if (SelectActiveRow == -1 || SelectActiveRow == 0)
				{
					return;
				}

				int ScrlRow;
				mFavoriteListData mFavData;
				mFavoriteListData mFavData1;

				// The struct is copied out of the list, so the text edits and the priority change
				// take effect only when the copy is stored back below. The current text is saved
				// here because SelectbtnFavorite will not write it back once SelectActiveRow is
				// reset.
				mFavData = _FavoriteListData[SelectActiveRow];
                mFavData.Name = txtName.Text.Trim();
                mFavData.ButtonName = txtBtnName.Text.Trim();
                mFavData.Remarks = txtNote.Text.Trim();
                // PriorityNo of the two rows is adjusted by one in opposite directions; the
                // priority actually saved is the row's displayed number, not this field.
                mFavData.PriorityNo = mFavData.PriorityNo - 1;
				mFavData1 = _FavoriteListData[SelectActiveRow - 1];
				mFavData1.PriorityNo = mFavData1.PriorityNo + 1;
				// 選択行と前行を入れ替える
				_FavoriteListData[SelectActiveRow - 1] = mFavData;
				// Only button captions move; the number labels stay in place, so each row keeps
				// showing its position.
				_Favorite[SelectActiveRow - 1].Content = _FavoriteListData[SelectActiveRow - 1].Name;

				_FavoriteListData[SelectActiveRow] = mFavData1;
				_Favorite[SelectActiveRow].Content = _FavoriteListData[SelectActiveRow].Name;
                FavoriteButtonToolTipChange(_Favorite[SelectActiveRow - 1]);
                FavoriteButtonToolTipChange(_Favorite[SelectActiveRow]);

                ScrlRow = SelectActiveRow - 1;
				// Reset so SelectbtnFavorite does not copy the text boxes into the neighbour that
				// now occupies the old index.
				SelectActiveRow = -1;
				// Scrolls up when the moved row's top edge is above the visible area. Example with
				// 30-unit rows: moving to row 4 gives 120, so a view scrolled to 150 scrolls back
				// to 120.
				if ((ScrlRow * (_PriorityNo[ScrlRow].Height)) <= ScrlView.ContentVerticalOffset)
				{
					ScrlView.ScrollToVerticalOffset(ScrlRow * (_PriorityNo[ScrlRow].Height));
				}
				SelectbtnFavorite(ScrlRow);
			}
			catch (Exception ex)
			{
				Common.LM.ExceptionMessage(ex);
			}
		}

		private void btnMoveDown_Click(object sender, RoutedEventArgs e)
		{
			try
			{
				// The last row cannot move down.
				if (SelectActiveRow == -1 || SelectActiveRow == _FavoriteListData.Count - 1)
				{
					return;
				}

				int ScrlRow;
				mFavoriteListData mFavData;
				mFavoriteListData mFavData1;

				mFavData = _FavoriteListData[SelectActiveRow];
                mFavData.Name = txtName.Text.Trim();
                mFavData.ButtonName = txtBtnName.Text.Trim();
                mFavData.Remarks = txtNote.Text.Trim();
                mFavData.PriorityNo = mFavData.PriorityNo + 1;
				mFavData1 = _FavoriteListData[SelectActiveRow + 1];
				mFavData1.PriorityNo = mFavData1.PriorityNo - 1;
				// 選択行と次行を入れ替える
				_FavoriteListData[SelectActiveRow + 1] = mFavData;
				_Favorite[SelectActiveRow + 1].Content = _FavoriteListData[SelectActiveRow + 1].Name;

				_FavoriteListData[SelectActiveRow] = mFavData1;
				_Favorite[SelectActiveRow].Content = _FavoriteListData[SelectActiveRow].Name;
                FavoriteButtonToolTipChange(_Favorite[SelectActiveRow + 1]);
                FavoriteButtonToolTipChange(_Favorite[SelectActiveRow]);

                ScrlRow = SelectActiveRow + 1;
				SelectActiveRow = -1;
				// Scrolls down when the row lies below the viewport, aligning the row's bottom
				// edge with the viewport's bottom. Example: rows 30 high, viewport 300, moving to
				// row 10 at offset 0 gives 300 − 300 = 0 ≥ 0, so the view scrolls to 11 × 30 − 300
				// = 30.
				if ((ScrlRow * (_PriorityNo[ScrlRow].Height) - (ScrlView.ViewportHeight)) >= ScrlView.ContentVerticalOffset)
				{
					ScrlView.ScrollToVerticalOffset(((ScrlRow + 1) * (_PriorityNo[ScrlRow].Height)) - (ScrlView.ViewportHeight));
				}
				SelectbtnFavorite(ScrlRow);
			}
			catch (Exception ex)
			{
				Common.LM.ExceptionMessage(ex);
			}
		}

		private void btnDel_Click(object sender, RoutedEventArgs e)
		{
			try
			{
				int ScrlRow=0;

				if (SelectActiveRow == -1)
				{
					return;
				}
				if (Common.LM.MsgBoxResult("選択行を削除します。よろしいですか。", MessageBoxImage.Question, MessageBoxButton.YesNo, "確認") == MessageBoxResult.Yes)
				{
					// Removes the row from memory only; the stored record is deleted on save
					// because its KeyNo no longer appears in _FavoriteListData.
					DeleteExedSetnFavorite(SelectActiveRow);
					// After the shift the same index holds the following row. If the last row was
					// deleted, ScrlRow equals the new count and the previous row is selected
					// instead. Example: with 3 rows, deleting index 2 leaves a count of 2, so
					// index 1 is selected.
					ScrlRow = SelectActiveRow;
					SelectActiveRow = -1;
					if (ScrlRow == _FavoriteListData.Count)
					{
						SelectbtnFavorite(ScrlRow-1);
					}
					else
					{
						SelectbtnFavorite(ScrlRow);
					}
					
					// With no rows left, delete is disabled; saving then deletes every stored
					// record.
					if (_FavoriteListData.Count == 0)
					{
						btnDel.IsEnabled = false;
					}
					txtName.Focus();
					return;
				}
			}
			catch (Exception ex)
			{
				Common.LM.ExceptionMessage(ex);
			}
		}

		private void btnAdd_Click(object sender, RoutedEventArgs e)
		{
			try
			{
				bool Success = true;
				string Keyno;
				string mName;
				string mBtnName;
				string mNote;
				string ErrMeg = "";
				string Msg;
				string ExecMsg;
				int Priority;
				int Row;

				// Checks every row, not only the selected one. The selected row is read from the
				// text boxes because its edits have not been written back yet. On the first
				// failure that row is selected and the save stops.
				for (var i = 0; i <= _FavoriteListData.Count - 1; i++)
				{
					if (i == SelectActiveRow)
					{
						mName = txtName.Text.Trim();
						mBtnName = txtBtnName.Text.Trim();
						mNote = txtNote.Text.Trim();
					}
					else
					{
						mName = _FavoriteListData[i].Name.Trim();
						mBtnName = _FavoriteListData[i].ButtonName.Trim();
						mNote = _FavoriteListData[i].Remarks.Trim();
					}

                    if(mName.Trim().Equals(""))
					{
						Common.LM.MsgBox("お気に入り名が未入力です。", MessageBoxImage.Warning, MessageBoxButton.OK, "エラー");
						SelectbtnFavorite(i);
                        txtName.Focus();
						return;
                    }
                    if (mBtnName.Trim().Equals(""))
                    {
                        Common.LM.MsgBox("ボタン名が未入力です。", MessageBoxImage.Warning, MessageBoxButton.OK, "エラー");
                        SelectbtnFavorite(i);
                        txtBtnName.Focus();
                        return;
                    }
                    // ByteLength counts Shift_JIS bytes, two per full-width character and one per
                    // ASCII character, so 100 bytes allows 50 full-width or 100 half-width
                    // characters. The 50 and 250 limits below work the same way.
                    if (ByteLength(mName.Trim())>100)
                    {
                        Common.LM.MsgBox("お気に入り名は全角５０文字以内で入力してください。", MessageBoxImage.Warning, MessageBoxButton.OK, "エラー");
                        SelectbtnFavorite(i);
                        txtName.Focus();
                        return;
                    }
                    if (ByteLength(mBtnName.Trim()) > 50)
                    {
                        Common.LM.MsgBox("ボタン名は全角２５文字以内で入力してください。", MessageBoxImage.Warning, MessageBoxButton.OK, "エラー");
                        SelectbtnFavorite(i);
                        txtBtnName.Focus();
                        return;
                    }
                    if (ByteLength(mNote.Trim()) > 250)
                    {
                        Common.LM.MsgBox("備考は全角１２５文字以内で入力してください。", MessageBoxImage.Warning, MessageBoxButton.OK, "エラー");
                        SelectbtnFavorite(i);
                        txtName.Focus();
                        return;
                    }
                }
				// 変更してもよろしいですか？
				ExecMsg = "登録";
				// An empty list means saving only deletes, so the prompt wording changes.
				if (_FavoriteListData.Count == 0)
				{
					ExecMsg = "削除";
				}
				if (Common.LM.MsgBoxResult(ExecMsg + "します。よろしいですか。", MessageBoxImage.Question, MessageBoxButton.YesNo, "確認") == MessageBoxResult.No)
				{
					return;
				}
				
				// Walks the snapshot and looks for each KeyNo in the current list. Records that
				// are found are rewritten with their current fields and position; missing ones
				// were removed here and are deleted. The loop stops at the first failed call,
				// leaving the remaining records unprocessed.
				for (var i = 0; i <= _FavoriteListData_Befor.Count - 1; i++)
				{
					Row = -1;
					Keyno = "";
					mName = "";
					mBtnName = "";
					mNote = "";
					Priority = 0;
					for (var j = 0; j <= _FavoriteListData.Count - 1; j++)
					{
						if (_FavoriteListData_Befor[i].KeyNo == _FavoriteListData[j].KeyNo)
						{
							Row = j;
							break;
						}
					}
					if (Row >= 0)
					{
						if (Row == SelectActiveRow)
						{
							Keyno = _FavoriteListData[Row].KeyNo.Trim();
							mName = txtName.Text.Trim();
							mBtnName = txtBtnName.Text.Trim();
							mNote = txtNote.Text.Trim();
							// The priority saved is the row's displayed number, index + 1 as set
							// in GetFavoriteData, so the row at index 2 is stored with priority 3
							// whatever its PriorityNo holds.
							Priority = int.Parse(_PriorityNo[Row].Content.ToString());
						}
						else
						{
							Keyno = _FavoriteListData[Row].KeyNo.Trim();
							mName = _FavoriteListData[Row].Name.Trim();
							mBtnName = _FavoriteListData[Row].ButtonName.Trim();
							mNote = _FavoriteListData[Row].Remarks.Trim();
							Priority = int.Parse(_PriorityNo[Row].Content.ToString());
						}
						// DB更新（作成）
						if (!Common.AppUma.FavoriteDataUpdWrite(Keyno, mName, mBtnName, mNote, Priority))
						{
							Success = false;
							break;
						}
					}
					else
					{
						Keyno = _FavoriteListData_Befor[i].KeyNo.Trim();
						mName = _FavoriteListData_Befor[i].Name.Trim();
						if (!Common.AppUma.DeleteFavoriteData(Keyno))
						{
							Success = false;
							break;
						}
					}
					
				}

				// 完了メッセージ
				if (Success)
				{
					Common.LM.MsgBox(ExecMsg + "しました。", MessageBoxImage.Information, MessageBoxButton.OK, "情報");
				}
				else
				{
					Msg = ExecMsg + "に失敗しました。" + ErrMeg;
					Common.LM.MsgBox(Msg, MessageBoxImage.Error, MessageBoxButton.OK, "エラー");
					// On failure the in-memory edits are kept and nothing is reloaded.
					return;
				}

				// Reloading rebuilds the list and the snapshot from storage, so the closing check
				// then sees no pending changes; NotDataFlg is set here when no data could be read.
				ItemClear(); 
				
				if (NotDataFlg)
				{
                    // 親のFavoriteButton非表示
                    Common.Favorite.Close();
                    this.Close();
				}
				else
				{
					// 親のFavoriteButton表示
                    Common.Favorite.FavoriteButtonShow();
                    // After reloading, NO_ERR and ERR_DATA_NOT_FOUND are treated as normal and the
                    // first row is selected. Any other status logs the error string when it is not
                    // empty and leaves the window with no row selected.
                    switch (Common.AppUma.BriraRenErrStatus)
					{
						case BriraRen.BriraRen.ERR_STATUS.NO_ERR:       //成功
						case BriraRen.BriraRen.ERR_STATUS.ERR_DATA_NOT_FOUND:     //該当データなし
							break;
						default:      //例外以外
							if (!Common.AppUma.BriraRenErrString.Trim().Equals(""))
							{
								Common.LM.ErrLog(Common.AppUma.BriraRenErrString);
							}
							return;
					}
					SelectbtnFavorite(0);
					txtName.Focus();
				}
			}
			catch (Exception ex)
			{
				Common.LM.ExceptionMessage(ex);
			}
		}

		private void btnFavorite_Click(object sender, RoutedEventArgs e)
		{
			try
			{
				int Row=0;
				// The row is found by control name, with "btnFavorite01" at index 0; Row stays 0
				// if no name matches.
				var ClickButton = (MiroTia.PushButton)sender;
				for (var i = 0; i <= _Favorite.Count - 1; i++)
				{
					if (ClickButton.Name == _Favorite[i].Name)
					{
						Row = i;
					}
				}
				SelectbtnFavorite(Row);
			}
			catch (Exception ex)
			{
				Common.LM.ExceptionMessage(ex);
			}
		}

		/// <summary>
		/// マウスボタンを押下して移動中
		/// </summary>
		private void Window_MouseMove(object sender, System.Windows.Input.MouseEventArgs e)
		{
			Point pointMove;

			try
			{
				// ウィンドウ移動
				if (e.LeftButton == MouseButtonState.Pressed)
				{
					pointMove = e.GetPosition(this);
					if (moveWindowFlag)
					{
						// Adds the cursor's movement since the last position. Example: pressed at
						// (100, 10) and now at (105, 12) relative to the window, the window moves
						// 5 right and 2 down. After that move the cursor is again at (100, 10)
						// relative to the window.
						this.Left += (pointMove.X - pointMouse.X);
						this.Top += (pointMove.Y - pointMouse.Y);
					}
				}
			}
			catch (Exception ex)
			{
				Common.LM.ExceptionMessage(ex);
			}
		}

		/// <summary>
		/// マウスボタンを離して移動終了
		/// </summary>
		private void Window_MouseUp(object sender, System.Windows.Input.MouseButtonEventArgs e)
		{
			try
			{
				// ウィンドウ移動
				moveWindowFlag = false;
			}
			catch (Exception ex)
			{
				Common.LM.ExceptionMessage(ex);
			}
		}

		/// <summary>
		/// ウィンドウ移動（タイトルをクリック）
		/// </summary>
		private void Title_MouseDown(object sender, System.Windows.Input.MouseButtonEventArgs e)
		{
			Point pointClick;

			try
			{
				// ウィンドウ移動
				if (e.LeftButton == MouseButtonState.Pressed)   //左クリックを検出
				{
					// ポイントされているポイントを取得
					pointClick = e.GetPosition(this);
					// Dragging starts only from the title, and MouseMove uses this point as its
					// anchor.
					pointMouse = pointClick;
					moveWindowFlag = true;
				}
			}
			catch (Exception ex)
			{
				Common.LM.ExceptionMessage(ex);
			}
		}

		/// <summary>
		/// Returns the Shift_JIS byte count, which btnAdd_Click uses as a width measure: "abc"
		/// gives 3, and three full-width characters give 6.
		/// </summary>
		private int ByteLength(string value)
		{
			int result = 0;
			var sjisEnc = Encoding.GetEncoding("Shift_JIS");

			try
			{
				// ASCII文字数＋全角文字数＋半角カタカナ数
				result = sjisEnc.GetByteCount(value);

				return result;
			}
			catch (Exception ex)
			{
				throw ex;
			}
		}

		// お気に入りの優先度を作る
		private void SetListPriorityNo()
		{
			try
			{
				// Built only on the first call; ItemClear runs again after each save and reuses
				// these labels.
				if (_PriorityNo == null )
				{
					_PriorityNo = new List<Label>();
					for (var i = 1; i <= 99; i++)
					{
						var mLabel = new Label();
						mLabel.Style = (Style)Resources["ImgLabel"];
						// Names run lblFavorite01 to lblFavorite99. The first three rows get the
						// imageFavorite Tag and the rest get imageFavoriteEtc. The initial Content
						// is overwritten by ItemClear.
						mLabel.Name = "lblFavorite" + i.ToString("00");
						mLabel.Content = i.ToString();
						if (i <= 3)
						{
							mLabel.Tag = (System.Windows.Media.Imaging.BitmapImage)Resources["imageFavorite"];
						}
						else
						{
							mLabel.Tag = (System.Windows.Media.Imaging.BitmapImage)Resources["imageFavoriteEtc"];
						}
						_PriorityNo.Add(mLabel);
					}
				}
			}
			catch (Exception ex)
			{
				throw ex;
			}
		}

        // お気に入りボタンを作る
        private void SetListbtnFavorite()
		{
			try
			{
				// Same one-time build. Each button's Click goes to btnFavorite_Click, which
				// identifies the row by the name set here.
				if (_Favorite == null)
				{
					_Favorite = new List<MiroTia.PushButton>();
					for (var i = 1; i <= 99; i++)
					{
						var mFavorite = new MiroTia.PushButton();
						mFavorite.Style = (Style)Resources["ItemBtnNoWrap"];
						mFavorite.Name = "btnFavorite" + i.ToString("00");
						mFavorite.Content = "お気に入り" + i.ToString("00");
						mFavorite.Click += new System.Windows.RoutedEventHandler(btnFavorite_Click);
						_Favorite.Add(mFavorite);
					}
				}
			}
			catch (Exception ex)
			{
				throw ex;
			}
		}

		// 表示させるコントロールをStackPanelに追加する
		private void SetDispControl()
		{
			try
			{
				if (_PriorityNo.Count > 0 && _Favorite.Count >=0)
				{
					// Cleared first because ItemClear calls this on every reload, and a control
					// cannot be added to the panel twice. Each row adds its label and then its
					// button, 198 children in all.
					GrdFavorite.Children.Clear();
					// コントロールを追加する
					for (var i = 1; i <= 99; i++)
					{
						GrdFavorite.Children.Add(_PriorityNo[i - 1]);
						GrdFavorite.Children.Add(_Favorite[i - 1]);
					}
				}
			}
			catch (Exception ex)
			{
				throw ex;
			}
		}

		// 画面遷移時に初期化し表示
		private void ItemClear()
		{
			try
			{
				SetListPriorityNo();
				SetListbtnFavorite();
				SetDispControl();

				// Resetting the selection before the reload keeps SelectbtnFavorite from writing
				// stale text into a row of the new list.
				SelectActiveRow = -1;

				NotDataFlg = false;
				txtName.Clear();
				txtBtnName.Clear();
				txtNote.Clear();

				// Every row is emptied and collapsed; GetFavoriteData then shows only as many rows
				// as there are records.
				for (var i = 1; i <= _PriorityNo.Count; i++)
				{
					_PriorityNo[i - 1].Content = "";
					_PriorityNo[i - 1].Visibility = Visibility.Collapsed;
					_Favorite[i - 1].Content = "";
					_Favorite[i - 1].Visibility = Visibility.Collapsed;
					FavoriteButtonToolTipChange(_Favorite[i - 1]);
				}

				// When loading fails, the editing controls are hidden and NotDataFlg is set;
				// Window_Activated or btnAdd_Click then closes the window.
				if (!(GetFavoriteData()))
				{
					lblMdsName.Visibility = Visibility.Hidden;
					lblMdsBtnName.Visibility = Visibility.Hidden;
					lblMdsNote.Visibility = Visibility.Hidden;
					txtName.Visibility = Visibility.Hidden;
					txtBtnName.Visibility = Visibility.Hidden;
					txtNote.Visibility = Visibility.Hidden;
					btnAdd.Visibility = Visibility.Hidden;
					btnDel.Visibility = Visibility.Hidden;
					btnMoveUp.Visibility = Visibility.Hidden;
					btnMoveDown.Visibility = Visibility.Hidden;
					NotDataFlg = true;
				}
				ScrlView.ScrollToVerticalOffset(0);
			}
			catch (Exception ex)
			{
				throw ex;
			}
		}

		// お気に入りデータを取得し、画面に表示する
		private bool GetFavoriteData()
		{
            bool result = false;
            List<AnalyzeUmaAppTable.APP_FAVORITE> mFavorite = null;
            mFavoriteListData mFavData;

            try
            {
                // Success requires the call to succeed and the list to be non-null; an empty list
                // still counts as success and shows no rows.
                if (Common.AppUma.GetFavoriteAllData(ref mFavorite) && (mFavorite!=null))
                {
                    _FavoriteListData = new List<mFavoriteListData>();
					_FavoriteListData_Befor = new List<mFavoriteListData>();
                    // One struct variable is reused for every record. Add stores a copy each time,
                    // so the entries stay independent and the two lists never share a value.
                    mFavData = new mFavoriteListData();
					for (var i = 0; i <= mFavorite.Count - 1; i++)
					{
						mFavData.KeyNo = mFavorite[i].KeyNo.Trim();
						mFavData.Name= mFavorite[i].Name.Trim();
						mFavData.ButtonName= mFavorite[i].ButtonName.Trim();
						mFavData.Remarks= mFavorite[i].Remarks.Trim();
                        mFavData.Priority = mFavorite[i].Priority.Trim();

						// A Priority that is not an integer becomes 99. SortKey is the two-digit
						// priority followed by KeyNo: priority 2 and KeyNo "7" give "027".
						// Unparseable priorities therefore sort last, and rows with equal priority
						// are ordered by KeyNo as text.
						if (!(int.TryParse(mFavData.Priority, out mFavData.PriorityNo)))
						{
							mFavData.PriorityNo = 99;
							mFavData.SortKey = mFavData.PriorityNo.ToString("00") + mFavData.KeyNo;
                        }
						else
						{
							mFavData.PriorityNo = int.Parse(mFavData.Priority);
							mFavData.SortKey = mFavData.PriorityNo.ToString("00") + mFavData.KeyNo;
                        }						
						_FavoriteListData.Add(mFavData);
						_FavoriteListData_Befor.Add(mFavData);
					}
					// 優先度順で並び替える
					for (var i = 0; i <= _FavoriteListData.Count - 1; i++)
					{
						for (var j = i + 1; j <= _FavoriteListData.Count - 1; j++)
						{
							if (_FavoriteListData[i].SortKey.CompareTo(_FavoriteListData[j].SortKey)>0)
							{
								mFavData = _FavoriteListData[i];
								_FavoriteListData[i] = _FavoriteListData[j];
								_FavoriteListData[j] = mFavData;
							}
						}
					}

					for (var i = 0; i <= _FavoriteListData.Count - 1; i++)
					{
						// The label shows the 1-based position, not the stored priority; saving
						// writes this number back as the priority.
						_PriorityNo[i].Content = i+1;
						_PriorityNo[i].Visibility = Visibility.Visible;
						_Favorite[i].Content = _FavoriteListData[i].Name;
						_Favorite[i].Visibility = Visibility.Visible;
						// Overwrites the snapshot in sorted order so it lines up index by index
						// with _FavoriteListData for MfnCompInputData.
						_FavoriteListData_Befor[i] = _FavoriteListData[i];
						FavoriteButtonToolTipChange(_Favorite[i]);
					}

					result = true;
                }

				return result;
            }
			catch (Exception ex)
			{
				throw ex;
			}
		}

		private void SelectbtnFavorite(int Row)
		{
			try
			{
				// Before switching rows, writes the text boxes back into the previously selected
				// row: the struct is copied, changed and stored back. The text is kept untrimmed;
				// trimming happens when comparing and saving.
				if (SelectActiveRow !=-1)
				{
					mFavoriteListData mFavData;

					mFavData = _FavoriteListData[SelectActiveRow];
					mFavData.Name = txtName.Text;
					mFavData.ButtonName = txtBtnName.Text;
					mFavData.Remarks = txtNote.Text;
					_FavoriteListData[SelectActiveRow] = mFavData;

					_Favorite[SelectActiveRow].Content = _FavoriteListData[SelectActiveRow].Name;
                    FavoriteButtonToolTipChange(_Favorite[SelectActiveRow]);
                }
				
				txtName.Clear();
				txtBtnName.Clear();
				txtNote.Clear();

				// Only Row is pushed and loaded into the text boxes. If Row is outside the list,
				// nothing is selected and SelectActiveRow keeps its previous value.
				for (var i = 0; i <= _FavoriteListData.Count - 1; i++)
				{
					if (i == Row)
					{
						_Favorite[i].Pushed = true;
						txtName.Text = _FavoriteListData[Row].Name.Trim();
						txtBtnName.Text = _FavoriteListData[Row].ButtonName.Trim();
						txtNote.Text = _FavoriteListData[Row].Remarks.Trim();
						SelectActiveRow = Row;
					}
					else
					{
						_Favorite[i].Pushed = false;
					}

				}

				// Up is disabled at the first row or below, and down is disabled at the last row.
				if (Row <= 0)
				{
					btnMoveUp.IsEnabled = false;
				}
				else
				{
					btnMoveUp.IsEnabled = true;
				}

				if (Row == _FavoriteListData.Count - 1)
				{
					btnMoveDown.IsEnabled = false;
				}
				else
				{
					btnMoveDown.IsEnabled = true;
				}
			}
			catch (Exception ex)
			{
				Common.LM.ExceptionMessage(ex);
			}
		}

		// 行削除時に表示再設定
		private void DeleteExedSetnFavorite(int Row)
		{
			try
			{
				mFavoriteListData mFavData;
				txtName.Clear();
				txtBtnName.Clear();
				txtNote.Clear();

				// Shifts each later row up one index over Row and then drops the now-duplicated
				// last element. Example: with 4 rows and Row 1, rows 2 and 3 move to indexes 1 and
				// 2, the controls at index 3 collapse, and the count becomes 3. Priority is set to
				// the new 1-based position while PriorityNo is left unchanged.
				for (var i = Row+1; i <= _FavoriteListData.Count - 1; i++)
				{
					mFavData = _FavoriteListData[i];
					mFavData.Priority = i.ToString();
					_FavoriteListData[i - 1] = mFavData;

					_Favorite[i-1].Content = _FavoriteListData[i].Name;
                    FavoriteButtonToolTipChange(_Favorite[i-1]);
                }
				_PriorityNo[_FavoriteListData.Count-1].Visibility = Visibility.Collapsed;
				_Favorite[_FavoriteListData.Count - 1].Visibility = Visibility.Collapsed;
				_FavoriteListData.RemoveAt(_FavoriteListData.Count - 1);
			}
			catch (Exception ex)
			{
				Common.LM.ExceptionMessage(ex);
			}

		}

		// 更新チェック
		private bool MfnCompInputData()
		{
			// Returns true when nothing has changed; on an exception it reports the error and
			// returns the value reached so far.
			bool result = true;
			string mName = "";
			string mBtnName = "";
			string mNote = "";

			try
			{
				// A different count means rows were deleted.
				if (_FavoriteListData_Befor.Count != _FavoriteListData.Count)
				{
					result = false;
				}
				else
				{
					for (var i = 0; i <= _FavoriteListData.Count - 1; i++)
					{															
						if (i == SelectActiveRow)
						{
							mName = txtName.Text.Trim();
							mBtnName = txtBtnName.Text.Trim();
							mNote = txtNote.Text.Trim();
						}
                        else
                        {
							mName = _FavoriteListData[i].Name.Trim();
							mBtnName = _FavoriteListData[i].ButtonName.Trim();
							mNote = _FavoriteListData[i].Remarks.Trim();
						}

						// Compares trimmed current values with the snapshot, which GetFavoriteData
						// also stored trimmed, so added leading or trailing spaces alone do not
						// count as a change.
						if ((_FavoriteListData_Befor[i].Name != mName) || (_FavoriteListData_Befor[i].ButtonName != mBtnName) || (_FavoriteListData_Befor[i].Remarks != mNote) || (_FavoriteListData_Befor[i].PriorityNo != _FavoriteListData[i].PriorityNo))
						{
							result = false;
							break;
						}
					}
				}
			}
			catch (Exception ex)
			{
				Common.LM.ExceptionMessage(ex);
			}
			return result;
		}

		/// <summary>
		///		ボタンの文字がはみ出しているか判定しツールチップ文章を作り直す
		/// </summary>
		public void FavoriteButtonToolTipChange(MiroTia.PushButton btn)
		{
			try
			{
				// ActualWidth comes from layout, so layout is forced before measuring.
				// BtnTextBlock is looked up in the button's template, and when it is not found the
				// tooltip is removed.
				btn.UpdateLayout();
				var BtnTextBlock = btn.Template.FindName("BtnTextBlock", btn) as TextBlock;
				if (BtnTextBlock != null)
				{
					// When the text is wider than the button, the full text becomes the tooltip;
					// otherwise the tooltip is removed.
					if (BtnTextBlock.ActualWidth > btn.ActualWidth)
					{
						btn.ToolTip = btn.Content;
					}
					else
					{
						btn.ToolTip = null;
					}
				}
				else
				{
					btn.ToolTip = null;
				}
				btn.UpdateLayout();
			}
			catch (Exception ex)
			{
				Common.LM.ExceptionMessage(ex);
			}
		}

		/// <summary>
		///		データ構造
		/// </summary>
		private struct mFavoriteListData
		{
			/// <summary>
			/// Value type: reading it from a List yields a copy, so every edit here reads it,
			/// modifies it and stores it back. SortKey is the two-digit priority followed by KeyNo
			/// and orders only the initial load.
			/// </summary>
			public string SortKey;
			/// <summary>
			/// Identifies the stored record; btnAdd_Click matches snapshot rows to current rows by
			/// it.
			/// </summary>
			public string KeyNo;
			public string Name;
			public string ButtonName;
			public string Remarks;
			/// <summary>
			/// Priority is the text as read, which DeleteExedSetnFavorite rewrites to the new
			/// position. PriorityNo is its parsed value, 99 when the text is not numeric, and
			/// MfnCompInputData compares it.
			/// </summary>
			public string Priority;
			public int PriorityNo;

			public void Initialize()
			{
				KeyNo = "";
				Name = "";
				ButtonName = "";
				Remarks = "";
                Priority = "";
				SortKey = "";
				PriorityNo = 0;
			}
		}
	}

}
