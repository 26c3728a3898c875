/*
 * Writes a drawing object back as WordprocessingML markup, choosing among w:drawing (DrawingML),
 * w:pict (VML) and an mc:AlternateContent that holds both. Write picks the form from four things:
 * the shape kind, the element type, the requested markup language, and whether the object's Tag
 * holds a preserved fragment. It then hands the element to DrawingMLWriter or VmlWriter. The
 * static MarkupLanguage field is the default language for the three-argument overload and is
 * shared by every call. The AlternateContent form writes mc:Choice before mc:Fallback, the order
 * in which DrawingReader walks them when reading back.
 */
using RalsaLin.Office.Document.Drawing;
using RalsaLin.Office.OpenXml;
using RalsaLin.Office.OpenXml.Xml;

namespace RalsaLin.Office.Document.OpenXml.Drawing
{
    /// <summary>
    /// 描画情報を格納せているOpenXmlXmlフラグメントを生成する
    /// </summary>
    internal abstract class DrawingWriter
    {
        /// <summary>
        /// 書き込みに使用するマークアップ言語
        /// </summary>
        internal static MarkupLanguage MarkupLanguage;

        /// <summary>書き込みコンテキスト</summary>
        protected readonly IDrawingWriterContext context;

        /// <summary>
        /// インスタンスを初期化する
        /// </summary>
        /// <param name="context">書き込みコンテキスト</param>
        protected DrawingWriter(IDrawingWriterContext context)
        {
            // Kept for subclasses; the static Write methods take their context as an argument.
            this.context = context;
        }

        /// <summary>
        /// DrawingElement情報をXmlに書き込む
        /// DrawingElementがバックアップした情報があれば書き込む、
        /// Groupのように書き込みができないものであれば描画されない枠等に書き込む
        /// </summary>
        /// <param name="writer">書き込み先</param>
        /// <param name="drawingElement">書き込みする描画情報</param>
        /// <param name="context">書き込みコンテキスト</param>
        public static void Write(XWriter writer, DrawingElement drawingElement, IDrawingWriterContext context)
        {
            // Uses whatever value was last assigned to the static MarkupLanguage field.
            Write(writer, drawingElement, context, MarkupLanguage);
        }

        /// <summary>
        /// DrawingElement情報をXmlに書き込む
        /// DrawingElementがバックアップした情報があれば書き込む、
        /// Groupのように書き込みができないものであれば描画されない枠等に書き込む
        /// </summary>
        /// <param name="writer">書き込み先</param>
        /// <param name="drawingElement">書き込みする描画情報</param>
        /// <param name="context">書き込みコンテキスト</param>
        /// <param name="ml">書き込みに使用するマークアップ言語</param>
        public static void Write(XWriter writer, DrawingElement drawingElement, IDrawingWriterContext context, MarkupLanguage ml)
        {
            // A Tag that is null or not a PreservedOpenXmlFragment yields null here and counts as
            // nothing preserved.
            PreservedOpenXmlFragment preservedFragment = drawingElement.Tag as PreservedOpenXmlFragment;

            if (drawingElement is RalsaLin.Office.Document.Drawing.Shape)
            {
                RalsaLin.Office.Document.Drawing.Shape shape = (RalsaLin.Office.Document.Drawing.Shape)drawingElement;
                // These two kinds go to VML before the language and preservation checks, so they
                // are written as w:pict even when ml is DrawingML or None.
                if (shape.IsWatermark || shape.ShapeType == ShapeType.TextPath)
                {
                    // 透かしシェイプと文字列シェイプはVMLタグで書き込む
                    WritePict(writer, drawingElement, context);
                    return;    
                }
            }

            // Nothing preserved, or a DrawingML preservation key: the element is written according
            // to the given markup language.
            if (preservedFragment == null
                || preservedFragment.Key == DrawingMLConvert.PreservationKey)
            {
                // 退避された情報が存在しない、
                // またはDrawingML情報を退避したものならDrawingMLに書き込む
                switch (ml)
                {
                    // None writes nothing at all for the element.
                    case Drawing.MarkupLanguage.None:
                        break;

                    // 出来る限り描画情報を残すため、描画情報の非対応系でmc:AlternateContentを使用する
                    // ただし、ピクチャ、グループ、チャートはDrawingMLでないと作成できないため
                    // 直接w:drawingでDrawingMLを使用する
                    case Drawing.MarkupLanguage.DrawingML_VML:
                        // In mixed mode, pictures, groups and charts get a lone w:drawing with no
                        // VML fallback.
                        if (drawingElement.ElementType == ElementType.Picture
                            || drawingElement.ElementType == ElementType.Group
                            || drawingElement.ElementType == ElementType.Chart)
                        {
                            WriteDrawing(writer, drawingElement, context);
                        }
                        else if (drawingElement.ElementType == ElementType.Shape
                            && ((RalsaLin.Office.Document.Drawing.Shape)drawingElement).HorizontalRule)
						{
                            // Horizontal-rule shapes are written as VML only; the cast above
                            // relies on ElementType Shape meaning the object is a Shape.
                            WritePict(writer, drawingElement, context);
                        }
						else
                        {
                            // Every other element gets both forms: DrawingML in mc:Choice and VML
                            // in mc:Fallback.
                            WriteAlternateContent(writer, drawingElement, context);
                        }
                        break;

                    case Drawing.MarkupLanguage.VML:
                        // Charts stay DrawingML even in VML mode; everything else becomes w:pict.
                        if (drawingElement.ElementType == ElementType.Chart)
                        {
                            WriteDrawing(writer, drawingElement, context);
                        }
                        else
                        {
                            WritePict(writer, drawingElement, context);
                        }
                        break;

                    case Drawing.MarkupLanguage.DrawingML:
                        // Pure DrawingML mode writes every element that reaches this switch as
                        // w:drawing.
                        WriteDrawing(writer, drawingElement, context);
                        break;
                }
            }
            else
            {
                // 退避された情報が存在するなら、VMLとDrawingML間の変換を行わない
                // 退避された情報のマークアップに従う
                switch (ml)
                {
                    case Drawing.MarkupLanguage.None:
                        break;

                    // With a non-DrawingML preservation key, mixed mode behaves like VML mode, so
                    // no mc:AlternateContent is produced and the preserved markup stays VML.
                    case Drawing.MarkupLanguage.VML:
                    case Drawing.MarkupLanguage.DrawingML_VML:
                        if (drawingElement.ElementType == ElementType.Chart)
                        {
                            // Charts are the one exception and are still written as w:drawing.
                            WriteDrawing(writer, drawingElement, context);
                        }
                        else
                        {
                            WritePict(writer, drawingElement, context);
                        }
                        break;

                    case Drawing.MarkupLanguage.DrawingML:
                        // DrawingML mode still forces w:drawing even though the preserved fragment
                        // is not DrawingML.
                        WriteDrawing(writer, drawingElement, context);
                        break;
                }
            }
        }

        /// <summary>
        /// w:drawingとw:pictを使い分けるためにmc:AlternateContentに
        /// DrawingMLとVMLを格納して出力する
        /// </summary>
        /// <param name="writer">出力先</param>
        /// <param name="drawingElement">書き込む情報</param>
        private static void WriteAlternateContent(XWriter writer, DrawingElement drawingElement, IDrawingWriterContext context)
        {
            writer.WriteStartElement("mc:AlternateContent");
            // Choice comes first so that DrawingReader sets isDrawingML before it reaches the
            // Fallback.
            WriteChoice(writer, drawingElement, context);
            WriteFallback(writer, drawingElement, context);
            writer.WriteEndElement();
        }

        /// <summary>
        /// DrawingML情報を格納したmc:Choiceを出力する
        /// </summary>
        /// <param name="writer">出力先</param>
        private static void WriteChoice(XWriter writer, DrawingElement drawingElement, IDrawingWriterContext context)
        {
            writer.WriteStartElement("mc:Choice");
            // The prefix derived from the element type is what DrawingReader.ReadChoice later
            // checks with IsNamespacePrefixSupported; it is written before the drawing content so
            // it belongs to mc:Choice itself.
            writer.WriteAttribute<string>("Requires", DrawingMLConvert.ToNamespacePrefix(drawingElement.ElementType));
            WriteDrawing(writer, drawingElement, context);
            writer.WriteEndElement();
        }

        /// <summary>
        /// VML情報を格納したmc:Fallbackを出力する
        /// </summary>
        /// <param name="writer">出力先</param>
        private static void WriteFallback(XWriter writer, DrawingElement drawingElement, IDrawingWriterContext context)
        {
            writer.WriteStartElement("mc:Fallback");
            // Takes the same VML path as a lone w:pict, so the fallback matches VML-mode output.
            WritePict(writer, drawingElement, context);
            writer.WriteEndElement();
        }

        /// <summary>
        /// 描画情報をDrawingMLのw:drawing要素を使用して書き込む
        /// </summary>
        /// <param name="writer">書き込み先</param>
        /// <param name="drawingElement">書き込む描画情報</param>
        private static void WriteDrawing(XWriter writer, DrawingElement drawingElement, IDrawingWriterContext context)
        {
            // Every w:drawing path in this class ends here, including the mc:Choice branch.
            DrawingMLWriter.Write(writer, drawingElement, context);
        }

        /// <summary>
        /// 描画情報をVMLのw:pict要素を使用して書き込む
        /// </summary>
        /// <param name="writer">書き込み先</param>
        /// <param name="drawingElement">書き込む描画情報</param>
        private static void WritePict(XWriter writer, DrawingElement drawingElement, IDrawingWriterContext context)
        {
            // Every w:pict path in this class ends here, including watermarks, text paths and
            // mc:Fallback content.
            VmlWriter.Write(writer, drawingElement, context);
        }
    }
}
