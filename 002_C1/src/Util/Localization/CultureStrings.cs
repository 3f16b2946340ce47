/*
 * Fills caller-supplied tables with Japanese text keyed by the exact English text, choosing what
 * to load from a culture name. LoadForCurrentCulture takes the name from the current culture and
 * forwards it to LoadForCulture, which does all the work. Names starting with "en" and any name
 * matching neither prefix leave every table unchanged; names starting with "ja" load entries into
 * descriptions, categories and messages, and add one nested table per form to forms. Each table is
 * written with Hashtable.Add, so the tables must not already hold any of these keys: a second load
 * into the same tables throws ArgumentException at the first repeated key.
 */
namespace C1.Util.Localization {
	using System;
	using System.Collections;
	using System.Globalization;
	/// <summary>
	/// Holds no state of its own; every result lives in the four Hashtable objects the caller
	/// passes in and keeps owning, so the same tables can be handed on to whatever reads
	/// translations later.
	/// </summary>
	internal class CultureStrings {
		/// <summary>
		/// Use this when the translations should follow the culture the calling thread is running
		/// under; it adds no logic beyond picking the culture name.
		/// </summary>
		internal static void LoadForCurrentCulture(
			Hashtable descriptions, 
			Hashtable categories, 
			Hashtable messages, 
			Hashtable forms
			) {
			// CultureInfo.CurrentCulture.Name gives names such as "ja-JP" or "en-US", which
			// LoadForCulture matches only by prefix, so a specific or neutral culture of the same
			// language loads the same set.
			LoadForCulture(descriptions,categories,messages,forms,CultureInfo.CurrentCulture.Name);
		}
		/// <summary>
		/// Each of the four tables must be non-null and writable, and cultureName must be non-null,
		/// because StartsWith is called on it directly and a null name throws
		/// NullReferenceException before anything is added.
		/// </summary>
		internal static void LoadForCulture(
			Hashtable descriptions, 
			Hashtable categories, 
			Hashtable messages, 
			Hashtable forms,
			string cultureName
			) {
			// A prefix match, so "en", "en-US" and "en-GB" all stop here. The English text is
			// itself the key, so there is nothing to add for English cultures and the tables come
			// back exactly as passed in.
			if(cultureName.StartsWith("en")) {
				return;
			}
			// Only a "ja" prefix loads anything; for example "ja-JP" enters this block, while
			// "fr-FR" fails both tests and leaves the method with all four tables untouched, so
			// callers must cope with missing keys.
			if(cultureName.StartsWith("ja")) {
				// Keys are the English strings character for character, including spacing,
				// capitals and spelling, so a lookup with text that differs in any way (an extra
				// space, a typo corrected in only one place) finds nothing. Changing English text
				// elsewhere means changing the matching key here too.
				descriptions.Add("Gets the width of the page in logical pixel unit.","ページの幅を論理ピクセル単位で取得します。");
				descriptions.Add("Gets the height of the page in logical pixel unit.","ページの高さを論理ピクセル単位で取得します。");
				descriptions.Add("Gets or sets the world transformation for this page.","このページに対するワールド変換を取得または設定します。");
				descriptions.Add("Draws a line connecting the two points specified by coordinate pairs.","座標ペアで指定される２点を結ぶ線を描画します。");
				descriptions.Add("Draws a series of line segments that connect an array of Point structures.","Point 構造体の配列を結ぶ一連の線分を描画します。");
				descriptions.Add("Draws a series of line segments that connect an array of PointF structures.","PointF 構造体の配列を結ぶ一連の線分を描画します。");
				descriptions.Add("Draws a polygon defined by an array of Point structures.","Point 構造体の配列で定義される多角形を描画します。");
				descriptions.Add("Draws a polygon defined by an array of PointF structures.","PointF 構造体の配列で定義される多角形を描画します。");
				descriptions.Add("Draws a rectangle specified by a Rectangle structure.","Rectangle 構造体で指定される四角形を描画します。");
				descriptions.Add("Draws a rectangle specified by a RectangleF structure.","RectangleF 構造体で指定される四角形を描画します。");
				descriptions.Add("Draws a rectangle specified by a coordinate pair, a width, and a height.","幅と高さの座標ペアで指定される四角形を描画します。");
				descriptions.Add("Draws a round corner rectangle specified by a Rectangle structure.","Rectangle 構造体で指定される角丸四角形を描画します。");
				descriptions.Add("Draws a round corner rectangle specified by a RectangleF structure.","RectangleF 構造体で指定される角丸四角形を描画します。");
				descriptions.Add("Draws a series of rectangles specified by Rectangle structures.","Rectangle 構造体で指定される一連の四角形を描画します。");
				descriptions.Add("Draws a series of rectangles specified by RectangleF structures.","RectangleF 構造体で指定される一連の四角形を描画します。");
				descriptions.Add("Draws an ellipse specified by a bounding Rectangle structure.","境界の Rectangle 構造体で指定される楕円形を描画します。");
				descriptions.Add("Draws an ellipse specified by a bounding RectangleF structure.","境界の RectangleF 構造体で指定される楕円形を描画します。");
				descriptions.Add("Draws an ellipse defined by a bounding rectangle specified by a pair of coordinates, a height, and a width.","高さと幅の座標ペアで指定される境界の四角形によって定義される楕円形を描画します。");
				descriptions.Add("Draws an arc representing a portion of an ellipse specified by a Rectangle structure.","Rectangle 構造体で指定される楕円形の一部分を表す円弧を描画します。");
				descriptions.Add("Draws an arc representing a portion of an ellipse specified by a RectangleF structure.","RectangleF 構造体で指定される楕円形の一部分を表す円弧を描画します。");
				descriptions.Add("Draws an arc representing a portion of an ellipse specified by a pair of coordinates, a width, and a height.","高さと幅の座標ペアで指定される楕円形の一部分を表す円弧を描画します。");
				descriptions.Add("Draws a pie shape defined by an ellipse specified by a Rectangle structure and two radial lines.","Rectangle 構造体と２つの半径で指定される楕円形で定義される扇形を描画します。");
				descriptions.Add("Draws a pie shape defined by an ellipse specified by a RectangleF structure and two radial lines.","RectangleF 構造体と２つの半径で指定される楕円形で定義される扇形を描画します。");
				descriptions.Add("Draws a pie shape defined by an ellipse specified by a coordinate pair, a width, and a height and two radial lines.","幅と高さの座標ペアおよび２つの半径で指定される楕円形で定義される扇形を描画します。");
				descriptions.Add("Draws a chord shape defined by an ellipse specified by a Rectangle structure and two radial lines.","Rectangle 構造体と２つの半径で指定される楕円形で定義される弦形を描画します。");
				descriptions.Add("Draws a chord shape defined by an ellipse specified by a RectangleF structure and two radial lines.","RectangleF 構造体と２つの半径で指定される楕円形で定義される弦形を描画します。");
				descriptions.Add("Draws a chord shape defined by an ellipse specified by a coordinate pair, a width, and a height and two radial lines.","高さと幅の座標ペアおよび２つの半径で指定される楕円形で定義される弦形を描画します。");
				descriptions.Add("Draws a Bézier spline defined by four Point structures.","４つの Point 構造体で定義されるベジェ曲線を描画します。");
				descriptions.Add("Draws a Bézier spline defined by four PointF structures.","４つの PointF 構造体で定義されるベジェ曲線を描画します。");
				descriptions.Add("Draws a Bézier spline defined by four ordered pairs of coordinates that represent points.","順序付けられた４点の座標によって定義されるベジェ曲線を描画します。");
				descriptions.Add("Draws a series of Bézier splines from an array of Point structures.","Point 構造体によって指定されるベジェ曲線を描画します。");
				descriptions.Add("Draws a series of Bézier splines from an array of PointF structures.","PointF 構造体によって指定されるベジェ曲線を描画します。");
				descriptions.Add("Draws a GraphicsPath object.","GraphicsPath オブジェクトを描画します。");
				descriptions.Add("Fills the interior of a rectangle specified by a Rectangle structure.","Rectangle 構造体によって指定される四角形の内部を塗りつぶします。");
				descriptions.Add("Fills the interior of a rectangle specified by a RectangleF structure.","RectangleF 構造体によって指定される四角形の内部を塗りつぶします。");
				descriptions.Add("Fills the interior of a rectangle specified by a pair of coordinates, a width, and a height.","幅と高さの座標ペアで指定される四角形の内部を塗りつぶします。");
				descriptions.Add("Fills a round corner rectangle specified by a Rectangle structure.","Rectangle 構造体で指定される角丸四角形の内部を塗りつぶします。");
				descriptions.Add("Fills a round corner rectangle specified by a RectangleF structure.","RectangleF 構造体で指定される角丸四角形の内部を塗りつぶします。");
				descriptions.Add("Fills a series of rectangles specified by Rectangle structures.","Rectangle 構造体で指定される一連の四角形の内部を塗りつぶします。");
				descriptions.Add("Fills a series of rectangles specified by RectangleF structures.","RectangleF 構造体で指定される一連の四角形の内部を塗りつぶします。");
				descriptions.Add("Fills the interior of an ellipse defined by a bounding rectangle specified by a Rectangle structure.","Rectangle 構造体で指定される境界長方形によって指定される楕円形の内部を塗りつぶします。");
				descriptions.Add("Fills the interior of an ellipse defined by a bounding rectangle specified by a RectangleF structure.","RectangleF 構造体で指定される境界長方形によって指定される楕円形の内部を塗りつぶします。");
				descriptions.Add("Fills the interior of an ellipse defined by a bounding rectangle specified by a pair of coordinates, a width, and a height.","幅と高さの座標ペアで指定される境界長方形によって指定される楕円形の内部を塗りつぶします。");
				descriptions.Add("Fills the interior of a polygon defined by an array of points specified by Point structures.","Point 構造体で指定される点の配列によって指定される多角形の内部を塗りつぶします。");
				descriptions.Add("Fills the interior of a polygon defined by an array of points specified by PointF structures.","PointF 構造体で指定される点の配列によって指定される多角形の内部を塗りつぶします。");
				descriptions.Add("Fills the interior of a pie section defined by an ellipse specified by a Rectangle structure and two radial lines.","Rectangle 構造体および２つの半径で指定される楕円形によって指定される扇形の内部を塗りつぶします。");
				descriptions.Add("Fills the interior of a pie section defined by an ellipse specified by a RectangleF structure and two radial lines.","RectangleF 構造体および２つの半径で指定される楕円形によって指定される扇形の内部を塗りつぶします。");
				descriptions.Add("Fills the interior of a pie section defined by an ellipse specified by a pair of coordinates, a width, and a height and two radial lines.","幅と高さの座標ペアおよび２つの半径で指定される楕円形によって指定される扇形の内部を塗りつぶします。");
				descriptions.Add("Fills the interior of a chord defined by an ellipse specified by a Rectangle structure.","Rectangle 構造体で指定される楕円形によって定義される弦形の内部を塗りつぶします。");
				descriptions.Add("Fills the interior of a chord defined by an ellipse specified by a RectangleF structure.","RectangleF 構造体で指定される楕円形によって定義される弦形の内部を塗りつぶします。");
				descriptions.Add("Fills the interior of a chord section defined by an ellipse specified by a pair of coordinates, a width, and a height and two radial angle.","幅と高さの座標ペアおよび２つの半径で指定される楕円形によって定義される弦形の内部を塗りつぶします。");
				descriptions.Add("Fills the interior of a GraphicsPath object.","GraphicsPath オブジェクトの内部を塗りつぶします。");
				descriptions.Add("Draws the specified Image object at the specified location and with the original size.","指定した場所にオリジナルのサイズで、指定した Image オブジェクトを描画します。");
				descriptions.Add("Draws the image represented by the specified Icon object within the area specified by a Rectangle structure.","Rectangle 構造体で指定した領域内に、指定した Icon オブジェクトで表されるイメージを描画します。");
				descriptions.Add("Draws the specified text string at the specified location with the specified Brush and Font objects.","指定した場所に指定した Brush および Font オブジェクトで、指定したテキスト文字列を描画します。");
				descriptions.Add("Draws the specified text string at the specified location with the specified Brush and Font objects using the formatting attributes of the specified StringFormat object.","指定した場所に指定した Brush および Font オブジェクトで、指定した StrignFormat オブジェクトの書式属性を用いて、指定したテキスト文字列を描画します。");
				descriptions.Add("Draws Html string.","HTML 文字列を描画します。");
				descriptions.Add("Measures the specified string when drawn with the specified Font object  and formatted with the specified StringFormat object.","指定した StringFormat オブジェクトを用いて書式付けして、指定した Font オブジェクトを用いて描画するとき、指定した文字列を測定します。");
				descriptions.Add("Measures the specified string when drawn with the specified Font object.","指定した Font オブジェクトで描画するとき、指定した文字列を測定します。");
				descriptions.Add("Multiplies the world transformation of this page object and specified the Matrix object.","このページオブジェクトのワールド変換および指定された Matrix オブジェクトの積を計算します。");
				descriptions.Add("Multiplies the world transformation of this page object and specified the Matrix object in the specified order.","このページオブジェクトのワールド変換および指定された順序で指定された Matrix オブジェクトの積を計算します。");
				descriptions.Add("Resets the world transformation matrix of this page object to the identity matrix.","このページオブジェクトのワールド変換行列を単位行列へリセットします。");
				descriptions.Add("Applies the specified rotation to the transformation matrix of this page object.","このページオブジェクトのトランスフォーム行列へ指定した回転を適用します。");
				descriptions.Add("Applies the specified rotation to the transformation matrix of this page object in the specified order.","このページオブジェクトのトランスフォーム行列へ指定した回転を指定した順に適用します。");
				descriptions.Add("Applies the specified scaling operation to the transformation matrix of this page object by prepending it to the object's transformation matrix.","オブジェクトの変換行列を準備して、このページオブジェクトのトランスフォーム行列へ指定した倍率操作を適用します。");
				descriptions.Add("Applies the specified scaling operation to the transformation matrix of this page object in the specified order.","このページオブジェクトのトランスフォーム行列へ、指定した倍率操作を指定した順に適用します。");
				descriptions.Add("Applies the specified translation to the transformation matrix of this page object in the specified order.","このページオブジェクトのトランスフォーム行列へ、指定した変換を指定した順に適用します。");
				descriptions.Add("Gets or sets the width of the canvas.","キャンバスの幅を設定または取得します。");
				descriptions.Add("Gets or sets the height of the canvas.","キャンバスの高さを設定または取得します。");
				descriptions.Add("Clears all the content of the canvas.","キャンバスの内容をすべてクリアします。");
				descriptions.Add("Renders the flash content to a SWF file.","SWF ファイルにフラッシュの内容をレンダリングします。");
				descriptions.Add("Renders the flash content to a memory stream.","メモリストリームにフラッシュの内容をレンダリングします。");
				descriptions.Add("Initialize a new instance of C1FlashMovie object.","C1FlashMovie オブジェクトの新規インスタンスを初期化します。");
				descriptions.Add("Initialize a new instance of C1FlashMovie object with the specified width and height.","C1FlashMovie オブジェクトの新規インスタンスを指定した幅と高さで初期化します。");
				descriptions.Add("Initialize a new instance of C1FlashMovie object with the specified width, height and frame rate.","C1FlashMovie オブジェクトの新規インスタンスを指定した幅と高さおよびフレームの比率で初期化します。");
				descriptions.Add("Gets or sets the frame rate of the movie.","ムービーのフレーム率を設定または取得します。");
				descriptions.Add("Gets or sets the width of the movie.","ムービーの幅を設定または取得します。");
				descriptions.Add("Gets or sets the height of the movie.","ムービーの高さを設定または取得します。");
				descriptions.Add("Gets a frame object from the index.","インデックスからフレームオブジェクトを取得します。");
				descriptions.Add("Cleans the movie.","ムービーをクリーンアップします。");
				descriptions.Add("Initialize a new instance of C1FlashSlide object.","C1FlashSlide オブジェクトの新規インスタンスを初期化します。");
				descriptions.Add("Cleans all the slide pages.","スライドのページをすべてクリーンアップします。");
				descriptions.Add("Gets or sets the buttion image index, this property is used for persisting and not visible for user.","ボタンイメージのインデックスを設定または取得します。このプロパティは存在しますが、ユーザーには非表示です。");
				descriptions.Add("Gets or sets the layout information for the navigation button.","ナビゲーションボタンに対するレイアウト情報を設定または取得します。");
				descriptions.Add("Gets or sets properties for Page Header.","ページヘッダに対するプロパティを設定または取得します。");
				descriptions.Add("Gets or sets properties for Page Footer.","ページフッタに対するプロパティを設定または取得します。");
				descriptions.Add("Gets or sets properties for Page Number.","ページ数に対するプロパティを設定または取得します。");
				descriptions.Add("Gets the number of slide pages.","スライドのページ数を取得します。");
				descriptions.Add("Gets or sets the back ground color.","背景色を設定または取得します。");
				descriptions.Add("Gets or sets the width of the slide.","スライドの幅を設定または取得します。");
				descriptions.Add("Gets or sets the height of the slide.","スライドの高さを設定または取得します。");
				descriptions.Add("Gets or sets slide mode.","スライドのモードを設定または取得します。");
				descriptions.Add("Gets or sets the interval time between pages in millisecond.","ページ間のインターバルタイムをミリ秒で設定または取得します。");
				descriptions.Add("Adds a new slide page.","新規のスライドページを追加します。");
				descriptions.Add("Gets a FPage object by the index.","インデックスで FPage オブジェクトを取得します。");
				descriptions.Add("Creates the button object for First Button.","最初のボタンに対するボタンオブジェクトを作成します。");
				descriptions.Add("Creates the button object for Previous Button.","前へのボタンに対するボタンオブジェクトを作成します。");
				descriptions.Add("Creates the button object for Next Button.","次へのボタンに対するボタンオブジェクトを作成します。");
				descriptions.Add("Creates the button object for Last Button.","最後のボタンに対するボタンオブジェクトを作成します。");
				descriptions.Add("Creates the text object for page header.","ページヘッダに対するテキストオブジェクトを作成します。");
				descriptions.Add("Creates the text object for page footer.","ページフッタに対するテキストオブジェクトを作成します。");
				descriptions.Add("Creates the text object for page number by the index.","インデックスでページ数に対するテキストオブジェクトを作成します。");
				descriptions.Add("Renders all the pages to a SWF file.","全てのページを SWF ファイルにレンダリングします。");
				descriptions.Add("Renders all the pages to a memory stream.","全てのページをメモリのストリームにレンダリングします。");
				descriptions.Add("Gets or sets the location of the UI element.","UI 要素の位置を取得または設定します。");
				descriptions.Add("Gets or sets the size of the UI element.","UI 要素のサイズを取得または設定します。");
				descriptions.Add("Gets or sets the text of the UI element.","UI 要素のテキストを取得または設定します。");
				descriptions.Add("Gets or sets the font of the UI element.","UI 要素のフォントを取得または設定します。");
				descriptions.Add("Gets or sets the fore ground color of the UI element.","UI 要素の前景色を取得または設定します。");
				descriptions.Add("Gets or sets the visibility of the UI element.","UI 要素を表示するかどうかを取得または設定します。");
				descriptions.Add("Gets or sets the value determines whether the UI element resize itself automatically base on its content.","UI 要素がその内容を元に自分自身を自動的にリサイズするかどうかを示す値を取得または設定します。");
				// Category names are short English words such as "Appearance"; they share no table
				// with descriptions, so the same English text could appear in both without
				// clashing.
				categories.Add("Appearance","外観");
				categories.Add("Behavior","動作");
				categories.Add("Data","データ");
				categories.Add("Display","表示");
				categories.Add("Printing","印刷");
				categories.Add("Drag and Drop","ドラッグ＆ドロップ");
				// Messages hold the text of dialogs, menu items and exception messages; each key
				// must be unique within this table, because Add throws on a second identical key
				// even when the translation differs.
				messages.Add("About C1Flash...","C1Flash のバージョン情報...");
				messages.Add("Design...","デザイン...");
				messages.Add("Transparent back ground color is not supported.","透明の背景色はサポートしていません。");
				// Two separate range messages exist, one for 1 to 2880 and one for 1 to 57600;
				// they are distinct keys, so a caller using either wording finds its own
				// translation.
				messages.Add("Please use value between 1 and 2880 for Width and Height.","Width および Height は、１から 2880 までの値で指定してください。");
				messages.Add("Please use value between 1 and 57600 for Width and Height.","Width および Height は、１から 57600 までの値で指定してください。");
				messages.Add("The index value must be between 0 and 3.","インデックス値は０から３までの値でなければなりません。");
				messages.Add("Not a JPEG image.","JPEG イメージではありません。");
				messages.Add("Mask images must be monochrome.","マスクイメージはモノクロでなければなりません。");
				messages.Add("At most only one can be True among the parameters pie and chord.","円とこのパラメータ内でのみ True を設定できます。");
				messages.Add("Invalid number of Points","Points の数が無効です。");
				messages.Add("Value can not be less than zero.","値を０より小さくすることはできません。");
				messages.Add("Comparation on AddRemoveLog failed","AddRemoveLog 上の比較に失敗しました。");
				messages.Add("Ratio must be between 0 to 255","比率は０から 255 までの値でなければなりません。");
				// The limit of 8 appears only inside the message text; this table stores wording
				// and enforces nothing.
				messages.Add("No more gradient record could be added, limitation is 8.","これ以上グラデーションレコードを追加することができません。限界は８です。");
				messages.Add("Value that greater than 0 is valid.","０より大きい値が有効です。");
				// This key is the exact text FObject.Depth passes to Localizer.GetString when a
				// negative depth is set, so editing either side alone breaks the match.
				messages.Add("Depth can only be value greater than or equal to zero.","深さは０以上の値でなければなりません。");
				messages.Add("The valid value for Interval property is between 10 to 100000.","");
				messages.Add("Page Header","ページヘッダ");
				messages.Add("Page Footer","ページフッタ");
				messages.Add("Do you want to replace the current button set?","現在のボタンセットを置き換えますか？");

				#region HeaderFooter
				// The nested table is stored in forms before it is filled; forms keeps a reference
				// to the same object, so every later hf.Add, including the ones in the
				// SlideDesigner region, is visible through forms["HeaderFooter"].
				Hashtable hf = new Hashtable();
				// Adding "HeaderFooter" a second time to the same forms table throws, like every
				// other Add here, so forms must start without these form names.
				forms.Add("HeaderFooter",hf);

				hf.Add("Header","ヘッダ");
				hf.Add("Footer","フッタ");
				// The ampersand marks the access key in the English text; the Japanese text keeps
				// the label and puts the key in parentheses, as in "OK(&O)". The same "&OK" key
				// can appear in each form table because each form has its own Hashtable.
				hf.Add("&OK", "OK(&O)");
				hf.Add("&Cancel", "キャンセル(&C)");
				#endregion

				#region SlideSize
				// A second nested table for the SlideSize form, built the same way: registered in
				// forms first, then filled through the ss reference.
				Hashtable ss = new Hashtable();
				forms.Add("SlideSize",ss);

				ss.Add("Width:","幅:");
				ss.Add("Height:","高さ:");
				ss.Add("Slide Mode:","スライドモード:");
				ss.Add("Delay:","遅延:");
				ss.Add("Background Color:","背景色:");
				ss.Add("Make Default","デフォルト設定");
				// These OK and Cancel keys duplicate the ones in HeaderFooter but land in a
				// different table, so Add does not throw.
				ss.Add("&OK", "OK(&O)");
				ss.Add("&Cancel", "キャンセル(&C)");
				#endregion

				#region SlideDesigner
				// The SlideDesigner table is the last form table created; hf and ss stay in scope
				// after their regions, which the code below relies on.
				Hashtable sd = new Hashtable();
				forms.Add("SlideDesigner",sd);

				sd.Add("Slide Size...","スライドのサイズ...");
				// Both the doubled and the single ampersand spellings of the same label are keyed,
				// so a lookup with either spelling finds the same Japanese text.
				sd.Add("Header && Footer...","ヘッダ＆フッタ...");
				// "Header & Footer..." and "Header & Footer" differ only by the trailing dots, so
				// they are separate keys and both must be kept if both spellings are looked up.
				sd.Add("Header & Footer...","ヘッダ＆フッタ...");
				sd.Add("Header & Footer","ヘッダ＆フッタ");
				sd.Add("Use Default","デフォルトを使用");
				sd.Add("Properties","プロパティ");
				sd.Add("Buttons","ボタン");
				sd.Add("Preview","プレビュー");
				sd.Add("Style List","スタイルリスト");
				// These go through hf, so they land in the HeaderFooter table, not in
				// SlideDesigner; the region marker has no effect on which table an entry reaches.
				hf.Add("Page Number","ページ番号");
				hf.Add("Page Header","ページヘッダ");
				hf.Add("Page Footer","ページフッタ");
				hf.Add("Header & Footer","ヘッダ＆フッタ");
				// Likewise added through ss, so "Slide Size" is found under forms["SlideSize"],
				// while the similar "Slide Size..." key above sits only in the SlideDesigner
				// table.
				ss.Add("Slide Size","スライドのサイズ");
				sd.Add("First","最初");
				sd.Add("Back","戻る");
				sd.Add("Next","進む");
				sd.Add("Last","最後");
				sd.Add("Options","オプション");
				sd.Add("Size","サイズ");
				sd.Add("View","表示");
				sd.Add("Rulers","ルーラー");
				sd.Add("Show Grid","グリッド");
				sd.Add("Align","配置");
				sd.Add("Left","左揃え");
				sd.Add("Center","中央揃え");
				sd.Add("Right","右揃え");
				sd.Add("Top","上揃え");
				// "Center" and "Middle" map to the same Japanese text; only keys must be unique
				// within a table, values may repeat freely.
				sd.Add("Middle","中央揃え");
				sd.Add("Bottom","下揃え");
				sd.Add("Replace Current Style","現在のスタイルを置き換える");
				// OK and Cancel appear a third time, this time in the SlideDesigner table; each
				// form table is looked up on its own, so each needs its own copy.
				sd.Add("&OK", "OK(&O)");
				sd.Add("&Cancel", "キャンセル(&C)");
				// The last entry for the "ja" case; after it the method returns with all four
				// tables filled and nothing else changed.
				sd.Add("C1FlashSlide Designer","C1Flash Slide デザイナ");
				#endregion
			}
		}
	}
}
