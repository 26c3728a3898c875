/*
 * Turns a WordprocessingML drawing fragment into a drawing object. It reads w:drawing as
 * DrawingML, reads w:pict as VML, or chooses between the branches of an mc:AlternateContent.
 * ReadAlternateContent walks the alternate's children in document order: ReadChoice tries the
 * DrawingML branch and ReadFallback tries the VML branch. When a plain DrawingML shape lacks a
 * fill or outline, the method takes the missing one from the VML shape. The static MarkupLanguage
 * field is shared by every call and should be set before reading, since it decides whether a
 * DrawingML result may be kept or the VML fallback wins.
 */
using RalsaLin.Office.Document.Drawing;
using RalsaLin.Office.OpenXml.Xml;
using RalsaLin.Office.Document.OpenXml.Drawing;

namespace RalsaLin.Office.Document.OpenXml.Drawing
{
    /// <summary>
    /// 描画情報を格納しているOpenXmlXmlフラグメントからユーザに利用しやすい人工的なオブジェクトを取り出す
    /// </summary>
    internal abstract class DrawingReader
    {
        /// <summary>
        /// 読み込みに使用するマークアップ言語
        /// </summary>
        internal static MarkupLanguage MarkupLanguage;

        /// <summary>読み取りコンテキスト</summary>
        protected readonly IDrawingReaderContext context;

        /// <summary>
        /// インスタンスを初期化する
        /// </summary>
        /// <param name="context">読み取りコンテキスト</param>
        protected DrawingReader(IDrawingReaderContext context)
        {
            // Stored for subclasses; the static Read methods below take their context as an
            // argument instead.
            this.context = context;
        }

        /// <summary>
        /// mc:AlternateContentからDrawingElementを取り出す
        /// </summary>
        /// <param name="AlternateContent">mc:AlternateContent要素</param>
        /// <param name="context">読み取りコンテキスト</param>
        /// <returns>取り出した描画情報</returns>
        public static Inline ReadAlternateContent(XElement AlternateContent, IDrawingReaderContext context)
        {
            // Stays null when no branch yields anything; a Choice result is kept here so a later
            // Fallback can enrich it or the end of the loop can return it.
            Inline element = null;
            // Set through ReadChoice's out parameter and true only after a Choice whose first
            // child is w:drawing was read; once true, any later mc:Choice is skipped.
            bool isDrawingML = false;
            // True when the DrawingML result carries its own look: a picture, a text box, or a
            // shape with both fill and outline.
            bool isDecorativeDrawingML = false;

            foreach (XElement child in AlternateContent.Elements)
            {
                switch (child.Name)
                {
                    // Drawing情報はmc:Choiceを優先的に使用する
                    case "Choice":
                        if (!isDrawingML)
                        {
                            // The out argument overwrites isDrawingML, so a Choice that is
                            // unsupported or does not start with w:drawing leaves it false and
                            // lets a later Choice or the Fallback be used.
                            element = ReadChoice(child, context, out isDrawingML);
                            // In VML mode a DrawingML result is never returned early, so the
                            // Fallback branch can still replace it.
                            if (element != null && MarkupLanguage != MarkupLanguage.VML)
                            {
                                isDecorativeDrawingML = ((element as Picture) != null)
                                    || ((element as TextBox) != null)
                                    || ((element as RalsaLin.Office.Document.Drawing.Shape) != null
                                        && ((RalsaLin.Office.Document.Drawing.Shape)element).HasFill
                                        && ((RalsaLin.Office.Document.Drawing.Shape)element).HasOutline);

                                // Example: a Shape with both fill and outline returns here and any
                                // Fallback is never read, while a Shape with fill but no outline
                                // falls through to the Fallback.
                                if (isDecorativeDrawingML)
                                {
                                    return element;
                                }
                            }
                        }
                        break;

                    // Drawing情報でない、またはmc:Choiceで指定した名前空間が存在しない場合は
                    // mc:Fallbackを使用する
                    case "Fallback":
                        if (!isDrawingML || MarkupLanguage == MarkupLanguage.VML || !isDecorativeDrawingML)
                        {
                            DrawingElement fallback = ReadFallback(child, context);
                            if (fallback != null)
                            {
                                // With no DrawingML result, or in VML mode, the VML object
                                // replaces whatever the Choice produced.
                                if (!isDrawingML || MarkupLanguage == MarkupLanguage.VML)
                                {
                                    return fallback;
                                }
                                else
                                {
                                    // Otherwise a plain DrawingML shape was read; when both
                                    // results are shapes, the VML shape supplies what the
                                    // DrawingML one lacks.
                                    RalsaLin.Office.Document.Drawing.Shape shape = fallback as RalsaLin.Office.Document.Drawing.Shape;
                                    if (shape != null)
                                    {
                                        RalsaLin.Office.Document.Drawing.Shape shapeChoice = element as RalsaLin.Office.Document.Drawing.Shape;
                                        if (shapeChoice != null)
                                        {
                                            // Only the missing part is taken: for a choice shape
                                            // with fill but no outline, only FallbackOutline is
                                            // set and its own fill is kept.
                                            if (!shapeChoice.HasFill)
                                                shapeChoice.FallbackFill = shape.Fill.Clone();

                                            if (!shapeChoice.HasOutline)
                                                shapeChoice.FallbackOutline = shape.Outline.Clone();

                                            // If either result is not a shape, the loop goes on
                                            // and the Choice result is returned at the end.
                                            return element;
                                        }
                                    }
                                }
                            }
                        }
                        break;
                }
            }

            // Reached when no branch returned early: yields the result of the last Choice attempt,
            // which may be a non-decorative DrawingML object or null.
            return element;
        }

        /// <summary>
        /// mc:Choiceを子要素をサポートする名前空間かチェックしてから
        /// mc:Choiceから描画情報を取り出す
        /// </summary>
        /// <param name="Choice">mc:Choice要素</param>
        /// <param name="context">読み取りコンテキスト</param>
        /// <param name="isDrawingML">取り出した描画情報がDrawingML描画情報かどうか</param>
        /// <returns>取り出した描画情報</returns>
        private static Inline ReadChoice(XElement Choice, IDrawingReaderContext context, out bool isDrawingML)
        {
            isDrawingML = false;

            // The Requires attribute names the namespace prefix the branch needs; when
            // DrawingMLConvert does not accept it, the branch is skipped and isDrawingML stays
            // false.
            if (DrawingMLConvert.IsNamespacePrefixSupported(Choice["Requires"]) == false)
            {
                // サポートしていない名前空間が子要素に存在する場合はnullを返す
                return null;
            }

            // Only the first child decides: a leading w:drawing is read, and anything else ends
            // the loop with null.
            foreach (XElement child in Choice.Elements)
            {
                if (child.Name == "drawing")
                {
                    isDrawingML = true;
                    return ReadDrawing(child, context);
                }
                else
                {
                    break;
                }
            }

            return null;
        }

        /// <summary>
        /// mc:Fallbackから描画情報を取り出す
        /// </summary>
        /// <param name="Fallback">mc:Fallback要素</param>
        /// <param name="context">読み取りコンテキスト</param>
        /// <returns>取り出した描画情報</returns>
        private static DrawingElement ReadFallback(XElement Fallback, IDrawingReaderContext context)
        {
            // As in ReadChoice, only the first child is examined; a leading w:pict goes to the VML
            // reader, otherwise the result is null.
            foreach (XElement child in Fallback.Elements)
            {
                if (child.Name == "pict")
                {
                    return VmlReader.Read(child, context);
                }
                else
                {
                    break;
                }
            }

            return null;
        }

        /// <summary>
        /// w:drawingからDrawingElementを取り出す
        /// 描画情報の体裁はDrawingMLにあわせる
        /// </summary>
        /// <param name="drawing">w:drawing要素</param>
        /// <param name="context">読み取りコンテキスト</param>
        /// <returns>取り出した描画情報</returns>
        public static Inline ReadDrawing(XElement drawing, IDrawingReaderContext context)
        {
            // Serves w:drawing both inside mc:Choice and when it appears on its own.
            return DrawingMLReader.Read(drawing, context);
        }

        /// <summary>
        /// w:pictからDrawingElementを取り出す
        /// 描画情報の体裁はVMLにあわせる
        /// </summary>
        /// <param name="pict">w:pict要素</param>
        /// <param name="context">読み取りコンテキスト</param>
        /// <returns>取り出した描画情報</returns>
        public static Inline ReadPict(XElement pict, IDrawingReaderContext context)
        {
            // Shares VmlReader with ReadFallback, so a standalone w:pict and fallback VML are read
            // the same way.
            return VmlReader.Read(pict, context);
        }
    }
}
