using System.Diagnostics;

using RalsaLin.Office.Document.StyleImplementation;
using RalsaLin.Office.Document.XmlSerialization;

using PresentationAlias = System.Windows.Media;

namespace RalsaLin.Office.Document
{
    /// <summary>
    /// 用紙など、印刷に関する設定を表します。
    /// </summary>
    /// <remarks>
    /// <para>
    /// 文章の用紙サイズや用紙の向き、余白などを設定するには <see cref="Section" /> または <see cref="Sections" /> からこのプロパティで取得したオブジェクトにアクセスします。
    /// </para>
    /// <note type="inheritinfo">
    /// このクラスは継承することができません。
    /// </note>
    /// </remarks>
    public sealed class PageSetup
    {
        /// <summary>
        /// Sizes are held in points, at 72 per inch and 2.54 cm per inch. The default width is 21.0
        /// cm * 72 / 2.54 ≈ 595.28 pt.
        /// </summary>
        private double pageWidth = 21.0 * 72.0 / 2.54;
        /// <summary>
        /// 29.7 cm * 72 / 2.54 ≈ 841.89 pt. The width and height are stored as given and are not
        /// swapped when Orientation changes.
        /// </summary>
        private double pageHeight = 29.7 * 72.0 / 2.54;
        private Orientation orientation;
        /// <summary>
        /// Null means no paper type was specified. The property setter only ever stores a value, so
        /// code that needs "unspecified" again must reset this field directly.
        /// </summary>
        internal int? paperType = null;
        private PageMargins pageMargins = new PageMargins();
        /// <summary>
        /// 12.0 cm * 72 / 2.54 ≈ 340.16 pt, in the same point unit as the page size.
        /// </summary>
        private double lineNumberDistanceFromText = 12.0 * 72.0 / 2.54;
        private LineNumberRestartSetting lineNumberRestartSetting;
        private int lineStartingNumber = 1;
        private int lineNumberCountBy = 1;
        /// <summary>
        /// Null means no explicit starting page number, so numbering is not overridden.
        /// </summary>
        private int? pageStartingNumber = null;
        /// <summary>
        /// Color.Empty stands for no page colour set.
        /// </summary>
        private Color pageColor = Color.Empty;

        /// <summary>
        /// The parent link is set from outside and is not copied by the copy constructor, so a
        /// clone starts with no parent.
        /// </summary>
        private Section parent;
        private SectionStart sectionStart = SectionStart.NewPage;
        private NumberStyle pageNumberStyle = NumberStyle.Arabic;
        private object tag = null;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal Section Parent
        {
            get { return parent; }
            set { parent = value; }
        }

        /// <summary>
        /// このセクションを別のセクションにつなげて配置したときの動作を設定します。
        /// </summary>
        /// <returns>
        /// <see cref="T:RalsaLin.Office.Document.SectionStart"/> 値のいずれか。既定値は、 CRT き (このセクションを新しいページに配置する)書き込み可能
        /// </returns>
        public SectionStart SectionStart
        {
            get { return sectionStart; }
            set
            {
                sectionStart = value;
            }
        }

        /// <summary>
        /// 特にセクションのページ番号が開始番号よりも大きいためのページ番号のスタイルを設定します。
        /// </summary>
        /// <returns>
        /// <see cref="T:RalsaLin.Office.Document.NumberStyle"/> 値のいずれか。既定値は書き込み可能
        /// </returns>
        public NumberStyle PageNumberStyle
        {
            get { return pageNumberStyle; }
            set
            {
                pageNumberStyle = value;
            }
        }

        /// <summary>
        /// ドキュメントで使用できるユーザー データを格納します。
        /// </summary>
        /// <returns>
        /// このプロパティに格納されているデータ。既定値は null 参照が書き込み可能
        /// </returns>
        internal object Tag
        {
            get { return tag; }
            set { tag = value; }
        }


        /// <summary>
        /// <see cref="PageSetup"/> クラスの新しいインスタンスを初期化します。
        /// </summary>
        public PageSetup()
        {
        }

        /// <summary>
        /// コピーコンストラクタです。
        /// </summary>
        private PageSetup(PageSetup source)
        {
            pageWidth = source.pageWidth;
            pageHeight = source.pageHeight;
            orientation = source.orientation;
            paperType = source.paperType;
            pageMargins = source.pageMargins?.Clone();
            lineNumberDistanceFromText = source.lineNumberDistanceFromText;
            lineNumberRestartSetting = source.lineNumberRestartSetting;
            lineStartingNumber = source.lineStartingNumber;
            lineNumberCountBy = source.lineNumberCountBy;
            pageStartingNumber = source.pageStartingNumber;
            pageColor = source.pageColor;
            sectionStart = source.sectionStart;
            pageNumberStyle = source.pageNumberStyle;
            tag = source.tag;
        }

        /// <summary>
        /// 用紙の幅を設定します。
        /// </summary>
        /// <returns>
        /// 用紙の幅。既定値は、 Converttype (21.0,cm,point)書き込み可能
        /// </returns>
        public double PageWidth
        {
            get { return pageWidth; }
            set { pageWidth = value; }
        }

        /// <summary>
        /// 用紙の高さを設定します。
        /// </summary>
        /// <returns>
        /// 用紙の高さ。既定値は、 Converttype (29.7,cm,point)書き込み可能
        /// </returns>
        public double PageHeight
        {
            get { return pageHeight; }
            set { pageHeight = value; }
        }

        /// <summary>
        /// 用紙の種類を設定します。
        /// </summary>
        /// <returns>
        /// <see cref="T:RalsaLin.Office.Document.PaperType"/> またはそれに「指定なし」を表す null 参照 (Nothing in Visual Basic)。既定値は null 参照 (Nothing in Visual Basic) です。
        /// </returns>
		public PaperType PaperType
        {
            // While no paper type is set, this returns the enum value whose underlying number is
            // 0, so callers cannot tell "unset" from that value through this property.
            get { return (PaperType)paperType.GetValueOrDefault(); }
            // Stores the underlying integer, so any cast value is accepted, including one that is
            // not a defined member.
            set { paperType = (int)value; }
        }

        /// <summary>
        /// 用紙の向きを設定します。
        /// </summary>
        /// <returns>
        /// <see cref="T:RalsaLin.Office.Document.Orientation"/> 値は、書き込み可能です。
        /// </returns>
		public Orientation Orientation
        {
            get { return orientation; }
            set { orientation = value; }
        }

        /// <summary>
        /// 余白の設定を取得します。
        /// </summary>
        /// <returns>
        /// <see cref="T:RalsaLin.Office.Document.PageMargins"/> のインスタンス
        /// </returns>
		public PageMargins PageMargins
        {
            get { return pageMargins; }
            set { pageMargins = value; }
        }

        /// <summary>
        /// テキストから行番号までの距離を設定します。
        /// </summary>
        /// <returns>
        /// テキストから行番号までの距離。既定値は Converttype (12.0,cm,point)書き込み可能
        /// </returns>
        public double LineNumberDistanceFromText
        {
            get { return lineNumberDistanceFromText; }
            set { lineNumberDistanceFromText = value; }
        }

        /// <summary>
        /// 単一のセクション内で行番号を再設定する方法を取得または設定します。
        /// </summary>
        /// <returns>
        /// <see cref="T:RalsaLin.Office.Document.LineNumberRestartSetting"/> 値、既定値は書き込み可能
        /// </returns>
		public LineNumberRestartSetting LineNumberRestartSetting
        {
            get { return lineNumberRestartSetting; }
            set { lineNumberRestartSetting = value; }
        }

        /// <summary>
        /// 行番号のカウントを開始する番号を設定します。
        /// </summary>
        /// <returns>
        /// 行の番号を書き込み可能が開始します。既定値は 1 です。
        /// </returns>
		public int LineStartingNumber
        {
            get { return lineStartingNumber; }
            set { lineStartingNumber = value; }
        }

        /// <summary>
        /// 行番号を表示する間隔を設定します。
        /// </summary>
        /// <returns>
        /// 行番号を表示する間隔書き込み可能。規定の値は 1 です。
        /// </returns>
		public int LineNumberCountBy
        {
            get { return lineNumberCountBy; }
            set { lineNumberCountBy = value; }
        }

        /// <summary>
        /// 本文の文字数などを使用した場合の列数を設定します。
        /// </summary>
        /// <returns>
        /// 文字数列数および <see cref="T:RalsaLin.Office.Document.TextColumnCollection"/> クラスのインスタンスは、書き込み可能です。
        /// </returns>
		public TextColumnCollection TextColumns { get; set; }

        /// <summary>
        /// ドキュメントの開始ページの番号を指定します。
        /// </summary>
        /// <returns>
        /// ページの開始ページの番号。既定値は 1. 変更すると、上書きの開始番号。書き込み可能です。
        /// </returns>
		public int? PageStartingNumber
        {
            // The value is returned as stored, and null is passed through to the caller.
            get { return pageStartingNumber; }
            set { pageStartingNumber = value; }
        }

        /// <summary>
        /// 文書に使用されている色を取得または設定します。
        /// </summary>
        /// <returns>
        /// <see cref="T:RalsaLin.Office.Document.Color"/> 型の値。既定値は、 RalsaLin.Office.Document.Color.Emptyを書き込み可能
        /// </returns>
		public Color PageColor
        {
            get { return pageColor; }
            set { pageColor = value; }
        }

		/// <summary> NOT IMPLEMENTED.</summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal bool GutterAtTop
        {
            get { return true; }
        }

		/// <summary> NOT IMPLEMENTED.</summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal double LeftMarginAndGutter
        {
            get { return 0; }
        }

		/// <summary> NOT IMPLEMENTED.</summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal double TopMarginAndGutter
        {
            get { return 0; }
        }

        /// <summary>
        /// 現在のインスタンスと同じ値を持つ新しいインスタンスを返します。
        /// </summary>
        /// <returns>
        /// クローンにより作成された新しいインスタンス。
        /// </returns>
        public PageSetup Clone() => new PageSetup(this);
		
	}
}
