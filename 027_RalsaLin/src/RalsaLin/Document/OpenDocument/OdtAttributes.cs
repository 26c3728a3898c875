/*
 * Holds the qualified attribute names used in OpenDocument XML as compile-time string constants,
 * so code in this assembly can look up or write attributes without repeating literal text. Each
 * value is a prefix, a colon and a local name, such as fo:font-size; no namespace URI is stored,
 * so mapping the prefix to a namespace is left to whatever XML code receives the string. The class
 * has no state and no methods, and nothing has to be called in any order. Entries are grouped by
 * prefix, and most field names come from their value by dropping the colon and hyphens and
 * capitalizing each word after the prefix.
 */
namespace RalsaLin.Document.OpenDocument
{
   /// <summary>
   /// Being static, the class cannot be instantiated, and being internal, it is not visible outside
   /// this assembly. Because the members are const rather than static readonly, the compiler copies
   /// each value into every place that uses it. That lets the names serve as case labels in a
   /// switch, where two labels with the same value would be a compile error, and as attribute
   /// arguments. C# checks only field names for uniqueness, so two fields holding the same value
   /// would still compile.
   /// </summary>
   internal static class  OdtAttributes
    {
        /// <summary>
        /// The dr3d group keeps the lowercase prefix in its values but writes it as dr3D in field
        /// names, so dr3DAmbientColor holds dr3d:ambient-color. Only the value reaches the XML. XML
        /// names are case-sensitive, so a value written as dr3D:ambient-color would not match an
        /// attribute named dr3d:ambient-color.
        /// </summary>
        public const string dr3DAmbientColor = @"dr3d:ambient-color";
        public const string dr3DBackScale = @"dr3d:back-scale";
        public const string dr3DBackfaceCulling = @"dr3d:backface-culling";
        public const string dr3DCloseBack = @"dr3d:close-back";
        public const string dr3DCloseFront = @"dr3d:close-front";
        public const string dr3DDepth = @"dr3d:depth";
        public const string dr3DDiffuseColor = @"dr3d:diffuse-color";
        public const string dr3DEdgeRounding = @"dr3d:edge-rounding";
        /// <summary>
        /// This shows the naming rule for longer values: every hyphen-separated word after the
        /// prefix is capitalized, so dr3d:edge-rounding-mode becomes dr3DEdgeRoundingMode. When one
        /// value starts with another, as dr3d:edge-rounding does here, the two are still
        /// independent constants. A whole-name match on the shorter one never returns the longer.
        /// </summary>
        public const string dr3DEdgeRoundingMode = @"dr3d:edge-rounding-mode";
        public const string dr3DEmissiveColor = @"dr3d:emissive-color";
        public const string dr3DEndAngle = @"dr3d:end-angle";
        public const string dr3DHorizontalSegments = @"dr3d:horizontal-segments";
        public const string dr3DLightingMode = @"dr3d:lighting-mode";
        public const string dr3DNormalsDirection = @"dr3d:normals-direction";
        public const string dr3DNormalsKind = @"dr3d:normals-kind";
        public const string dr3DProjection = @"dr3d:projection";
        public const string dr3DShadeMode = @"dr3d:shade-mode";
        public const string dr3DShadow = @"dr3d:shadow";
        public const string dr3DShininess = @"dr3d:shininess";
        public const string dr3DSpecularColor = @"dr3d:specular-color";
        public const string dr3DTextureFilter = @"dr3d:texture-filter";
        /// <summary>
        /// Each axis gets its own string, so reading both texture generation modes takes two
        /// lookups. The trailing x and y stay lowercase in the values, while the field names
        /// capitalize them as single-letter words, giving ModeX and ModeY.
        /// </summary>
        public const string dr3DTextureGenerationModeX = @"dr3d:texture-generation-mode-x";
        public const string dr3DTextureGenerationModeY = @"dr3d:texture-generation-mode-y";
        public const string dr3DTextureKind = @"dr3d:texture-kind";
        public const string dr3DTextureMode = @"dr3d:texture-mode";
        public const string dr3DVerticalSegments = @"dr3d:vertical-segments";
        /// <summary>
        /// The draw group is the largest here. Many of its local names recur under other prefixes:
        /// draw:name, draw:id and draw:style-name below are different strings from style:name,
        /// xml:id and text:style-name. Code that compared only the part after the colon would treat
        /// them as the same attribute.
        /// </summary>
        public const string drawAutoGrowHeight = @"draw:auto-grow-height";
        public const string drawAutoGrowWidth = @"draw:auto-grow-width";
        /// <summary>
        /// draw:red, draw:green and draw:blue are not next to each other, because each sits where
        /// its value falls in alphabetical order. Searching by value finds a related name faster
        /// than looking at its neighbours.
        /// </summary>
        public const string drawBlue = @"draw:blue";
        public const string drawCaptionAngle = @"draw:caption-angle";
        public const string drawCaptionAngleType = @"draw:caption-angle-type";
        public const string drawCaptionEscape = @"draw:caption-escape";
        public const string drawCaptionEscapeDirection = @"draw:caption-escape-direction";
        public const string drawCaptionFitLineLength = @"draw:caption-fit-line-length";
        public const string drawCaptionGap = @"draw:caption-gap";
        public const string drawCaptionId = @"draw:caption-id";
        public const string drawCaptionLineLength = @"draw:caption-line-length";
        public const string drawCaptionPointX = @"draw:caption-point-x";
        public const string drawCaptionPointY = @"draw:caption-point-y";
        public const string drawCaptionType = @"draw:caption-type";
        public const string drawChainNextName = @"draw:chain-next-name";
        public const string drawClassNames = @"draw:class-names";
        public const string drawColorInversion = @"draw:color-inversion";
        public const string drawColorMode = @"draw:color-mode";
        public const string drawConcentricGradientFillAllowed = @"draw:concentric-gradient-fill-allowed";
        public const string drawContrast = @"draw:contrast";
        public const string drawCopyOf = @"draw:copy-of";
        public const string drawCornerRadius = @"draw:corner-radius";
        public const string drawData = @"draw:data";
        /// <summary>
        /// draw:decimal-places shares its local name with number:decimal-places and
        /// style:decimal-places further down. The three constants differ only in their prefix, so
        /// picking the wrong field yields a well-formed name that simply finds no attribute on the
        /// element being read.
        /// </summary>
        public const string drawDecimalPlaces = @"draw:decimal-places";
        public const string drawDisplayName = @"draw:display-name";
        public const string drawDrawAspect = @"draw:draw-aspect";
        /// <summary>
        /// Start and end forms come as pairs, such as draw:start-glue-point with
        /// draw:end-glue-point, or draw:start-guide with draw:end-guide. They sit far apart because
        /// the words end and start fall at different places in the alphabet, so a change to one
        /// side of a pair should be checked against the other by searching for it.
        /// </summary>
        public const string drawEndGluePoint = @"draw:end-glue-point";
        public const string drawEndGuide = @"draw:end-guide";
        public const string drawEndLineSpacingHorizontal = @"draw:end-line-spacing-horizontal";
        public const string drawEndLineSpacingVertical = @"draw:end-line-spacing-vertical";
        public const string drawEndShape = @"draw:end-shape";
        public const string drawEngine = @"draw:engine";
        public const string drawEnhancedPath = @"draw:enhanced-path";
        /// <summary>
        /// draw:extrusion sorts before the draw:extrusion-* values because it is their common start
        /// and a shorter string orders first. Since attribute names match as whole strings, asking
        /// for draw:extrusion never returns draw:extrusion-color or any other longer name.
        /// </summary>
        public const string drawExtrusion = @"draw:extrusion";
        public const string drawExtrusionAllowed = @"draw:extrusion-allowed";
        public const string drawExtrusionBrightness = @"draw:extrusion-brightness";
        public const string drawExtrusionColor = @"draw:extrusion-color";
        public const string drawExtrusionDepth = @"draw:extrusion-depth";
        public const string drawExtrusionDiffusion = @"draw:extrusion-diffusion";
        public const string drawExtrusionFirstLightDirection = @"draw:extrusion-first-light-direction";
        public const string drawExtrusionFirstLightHarsh = @"draw:extrusion-first-light-harsh";
        public const string drawExtrusionFirstLightLevel = @"draw:extrusion-first-light-level";
        public const string drawExtrusionLightFace = @"draw:extrusion-light-face";
        public const string drawExtrusionMetal = @"draw:extrusion-metal";
        /// <summary>
        /// Multiword local names keep every word: draw:extrusion-number-of-line-segments becomes
        /// drawExtrusionNumberOfLineSegments, including the short word of. This makes the longest
        /// field names here, but the field can still be traced back to its value by rebuilding the
        /// hyphens.
        /// </summary>
        public const string drawExtrusionNumberOfLineSegments = @"draw:extrusion-number-of-line-segments";
        public const string drawExtrusionOrigin = @"draw:extrusion-origin";
        public const string drawExtrusionRotationAngle = @"draw:extrusion-rotation-angle";
        public const string drawExtrusionRotationCenter = @"draw:extrusion-rotation-center";
        public const string drawExtrusionSecondLightDirection = @"draw:extrusion-second-light-direction";
        public const string drawExtrusionSecondLightHarsh = @"draw:extrusion-second-light-harsh";
        public const string drawExtrusionSecondLightLevel = @"draw:extrusion-second-light-level";
        public const string drawExtrusionShininess = @"draw:extrusion-shininess";
        public const string drawExtrusionSkew = @"draw:extrusion-skew";
        public const string drawExtrusionSpecularity = @"draw:extrusion-specularity";
        public const string drawExtrusionViewpoint = @"draw:extrusion-viewpoint";
        public const string drawFill = @"draw:fill";
        public const string drawFillColor = @"draw:fill-color";
        public const string drawFillGradientName = @"draw:fill-gradient-name";
        public const string drawFillHatchName = @"draw:fill-hatch-name";
        public const string drawFillHatchSolid = @"draw:fill-hatch-solid";
        public const string drawFillImageHeight = @"draw:fill-image-height";
        public const string drawFillImageName = @"draw:fill-image-name";
        public const string drawFillImageRefPoint = @"draw:fill-image-ref-point";
        /// <summary>
        /// The -x and -y forms come right after draw:fill-image-ref-point because they begin with
        /// the whole of that value followed by a hyphen. Their fields end in X and Y because
        /// single-letter words are capitalized like any other word.
        /// </summary>
        public const string drawFillImageRefPointX = @"draw:fill-image-ref-point-x";
        public const string drawFillImageRefPointY = @"draw:fill-image-ref-point-y";
        public const string drawFillImageWidth = @"draw:fill-image-width";
        public const string drawFilterName = @"draw:filter-name";
        public const string drawFitToContour = @"draw:fit-to-contour";
        public const string drawFitToSize = @"draw:fit-to-size";
        public const string drawFormula = @"draw:formula";
        public const string drawFrameDisplayBorder = @"draw:frame-display-border";
        public const string drawFrameDisplayScrollbar = @"draw:frame-display-scrollbar";
        public const string drawFrameMarginHorizontal = @"draw:frame-margin-horizontal";
        public const string drawFrameMarginVertical = @"draw:frame-margin-vertical";
        public const string drawGamma = @"draw:gamma";
        public const string drawGluePointLeavingDirections = @"draw:glue-point-leaving-directions";
        public const string drawGluePointType = @"draw:glue-point-type";
        /// <summary>
        /// draw:glue-points differs from draw:glue-point-type above only by its final s and the
        /// missing suffix. Following the value order, it comes after the glue-point-* entries
        /// because a hyphen sorts before the letter s.
        /// </summary>
        public const string drawGluePoints = @"draw:glue-points";
        public const string drawGradientStepCount = @"draw:gradient-step-count";
        public const string drawGreen = @"draw:green";
        public const string drawGuideDistance = @"draw:guide-distance";
        public const string drawGuideOverhang = @"draw:guide-overhang";
        public const string drawHandleMirrorHorizontal = @"draw:handle-mirror-horizontal";
        public const string drawHandleMirrorVertical = @"draw:handle-mirror-vertical";
        public const string drawHandlePolar = @"draw:handle-polar";
        public const string drawHandlePosition = @"draw:handle-position";
        /// <summary>
        /// The handle limits come as maximum and minimum pairs for the radius and for the x and y
        /// ranges. Maximum precedes minimum in each pair because a sorts before i. A reader that
        /// needs a range must look up both strings, and what happens when only one is present is up
        /// to that reader.
        /// </summary>
        public const string drawHandleRadiusRangeMaximum = @"draw:handle-radius-range-maximum";
        public const string drawHandleRadiusRangeMinimum = @"draw:handle-radius-range-minimum";
        public const string drawHandleRangeXMaximum = @"draw:handle-range-x-maximum";
        public const string drawHandleRangeXMinimum = @"draw:handle-range-x-minimum";
        public const string drawHandleRangeYMaximum = @"draw:handle-range-y-maximum";
        public const string drawHandleRangeYMinimum = @"draw:handle-range-y-minimum";
        public const string drawHandleSwitched = @"draw:handle-switched";
        /// <summary>
        /// draw:id and xml:id, at the very end of the class, are separate names to any XML parser.
        /// Code that looks for one of them does not see an element that carries only the other.
        /// </summary>
        public const string drawId = @"draw:id";
        public const string drawImageOpacity = @"draw:image-opacity";
        public const string drawLayer = @"draw:layer";
        public const string drawLineDistance = @"draw:line-distance";
        public const string drawLineSkew = @"draw:line-skew";
        public const string drawLuminance = @"draw:luminance";
        public const string drawMarkerEnd = @"draw:marker-end";
        public const string drawMarkerEndCenter = @"draw:marker-end-center";
        public const string drawMarkerEndWidth = @"draw:marker-end-width";
        public const string drawMarkerStart = @"draw:marker-start";
        public const string drawMarkerStartCenter = @"draw:marker-start-center";
        public const string drawMarkerStartWidth = @"draw:marker-start-width";
        public const string drawMeasureAlign = @"draw:measure-align";
        public const string drawMeasureVerticalAlign = @"draw:measure-vertical-align";
        public const string drawMimeType = @"draw:mime-type";
        public const string drawMirrorHorizontal = @"draw:mirror-horizontal";
        public const string drawMirrorVertical = @"draw:mirror-vertical";
        public const string drawModifiers = @"draw:modifiers";
        /// <summary>
        /// draw:name and draw:display-name are two separate constants. draw:display-name sorts much
        /// earlier, among the d entries, so the pair is not adjacent.
        /// </summary>
        public const string drawName = @"draw:name";
        public const string drawOleDrawAspect = @"draw:ole-draw-aspect";
        public const string drawOpacity = @"draw:opacity";
        public const string drawOpacityName = @"draw:opacity-name";
        public const string drawParallel = @"draw:parallel";
        /// <summary>
        /// stretchpoint is a single word in the value, so the field spells it Stretchpoint with a
        /// lowercase p. A field name only gets an inner capital where the value had a hyphen.
        /// draw:stroke-linejoin below and svg:stroke-linecap in the svg group follow the same rule.
        /// </summary>
        public const string drawPathStretchpointX = @"draw:path-stretchpoint-x";
        public const string drawPathStretchpointY = @"draw:path-stretchpoint-y";
        public const string drawPlacing = @"draw:placing";
        public const string drawRed = @"draw:red";
        public const string drawSecondaryFillColor = @"draw:secondary-fill-color";
        public const string drawShadow = @"draw:shadow";
        public const string drawShadowColor = @"draw:shadow-color";
        public const string drawShadowOffsetX = @"draw:shadow-offset-x";
        public const string drawShadowOffsetY = @"draw:shadow-offset-y";
        public const string drawShadowOpacity = @"draw:shadow-opacity";
        public const string drawShowUnit = @"draw:show-unit";
        public const string drawStartGluePoint = @"draw:start-glue-point";
        public const string drawStartGuide = @"draw:start-guide";
        public const string drawStartLineSpacingHorizontal = @"draw:start-line-spacing-horizontal";
        public const string drawStartLineSpacingVertical = @"draw:start-line-spacing-vertical";
        public const string drawStartShape = @"draw:start-shape";
        public const string drawStroke = @"draw:stroke";
        public const string drawStrokeDash = @"draw:stroke-dash";
        public const string drawStrokeDashNames = @"draw:stroke-dash-names";
        public const string drawStrokeLinejoin = @"draw:stroke-linejoin";
        public const string drawStyleName = @"draw:style-name";
        public const string drawSymbolColor = @"draw:symbol-color";
        public const string drawTextAreas = @"draw:text-areas";
        public const string drawTextPath = @"draw:text-path";
        public const string drawTextPathAllowed = @"draw:text-path-allowed";
        public const string drawTextPathMode = @"draw:text-path-mode";
        public const string drawTextPathSameLetterHeights = @"draw:text-path-same-letter-heights";
        public const string drawTextPathScale = @"draw:text-path-scale";
        public const string drawTextRotateAngle = @"draw:text-rotate-angle";
        public const string drawTextStyleName = @"draw:text-style-name";
        /// <summary>
        /// textarea is one word in these two values, while draw:text-areas above splits text and
        /// areas with a hyphen. The fields follow their values, so drawTextareaHorizontalAlign sits
        /// close to drawTextAreas. The textarea entries come after draw:text-style-name because a
        /// hyphen sorts before the letter a.
        /// </summary>
        public const string drawTextareaHorizontalAlign = @"draw:textarea-horizontal-align";
        public const string drawTextareaVerticalAlign = @"draw:textarea-vertical-align";
        public const string drawTileRepeatOffset = @"draw:tile-repeat-offset";
        public const string drawTransform = @"draw:transform";
        public const string drawType = @"draw:type";
        public const string drawUnit = @"draw:unit";
        public const string drawVisibleAreaHeight = @"draw:visible-area-height";
        public const string drawVisibleAreaLeft = @"draw:visible-area-left";
        public const string drawVisibleAreaTop = @"draw:visible-area-top";
        public const string drawVisibleAreaWidth = @"draw:visible-area-width";
        public const string drawWrapInfluenceOnPosition = @"draw:wrap-influence-on-position";
        /// <summary>
        /// draw:z-index has a one-letter first word, which is capitalized like any other, giving
        /// drawZIndex.
        /// </summary>
        public const string drawZIndex = @"draw:z-index";
        /// <summary>
        /// The fo group starts here. fo:border, fo:margin and fo:padding each stand beside their
        /// -top, -bottom, -left and -right forms as separate constants. A reader that should honour
        /// both the single value and a side value has to look up each string and choose which one
        /// takes precedence itself.
        /// </summary>
        public const string foBackgroundColor = @"fo:background-color";
        public const string foBorder = @"fo:border";
        public const string foBorderBottom = @"fo:border-bottom";
        public const string foBorderLeft = @"fo:border-left";
        public const string foBorderRight = @"fo:border-right";
        public const string foBorderTop = @"fo:border-top";
        public const string foBreakAfter = @"fo:break-after";
        public const string foBreakBefore = @"fo:break-before";
        public const string foClip = @"fo:clip";
        public const string foColor = @"fo:color";
        public const string foColumnCount = @"fo:column-count";
        public const string foColumnGap = @"fo:column-gap";
        public const string foCountry = @"fo:country";
        public const string foEndIndent = @"fo:end-indent";
        /// <summary>
        /// fo:font-family, fo:font-size, fo:font-style, fo:font-variant and fo:font-weight have
        /// svg: twins further down with the same local names. Related style:font-*-asian and
        /// style:font-*-complex names sit in the style group. Each is its own constant, and only
        /// the prefix and suffix say which one is meant.
        /// </summary>
        public const string foFontFamily = @"fo:font-family";
        public const string foFontSize = @"fo:font-size";
        public const string foFontStyle = @"fo:font-style";
        public const string foFontVariant = @"fo:font-variant";
        public const string foFontWeight = @"fo:font-weight";
        public const string foHeight = @"fo:height";
        public const string foHyphenate = @"fo:hyphenate";
        public const string foHyphenationKeep = @"fo:hyphenation-keep";
        /// <summary>
        /// Several names here end in -count, but the constants hold only the attribute name. The
        /// attribute's value arrives as text, and parsing it into a number, and handling text that
        /// does not parse, is up to the code that reads it.
        /// </summary>
        public const string foHyphenationLadderCount = @"fo:hyphenation-ladder-count";
        public const string foHyphenationPushCharCount = @"fo:hyphenation-push-char-count";
        public const string foHyphenationRemainCharCount = @"fo:hyphenation-remain-char-count";
        public const string foKeepTogether = @"fo:keep-together";
        public const string foKeepWithNext = @"fo:keep-with-next";
        public const string foLanguage = @"fo:language";
        public const string foLetterSpacing = @"fo:letter-spacing";
        public const string foLineHeight = @"fo:line-height";
        public const string foMargin = @"fo:margin";
        public const string foMarginBottom = @"fo:margin-bottom";
        public const string foMarginLeft = @"fo:margin-left";
        public const string foMarginRight = @"fo:margin-right";
        public const string foMarginTop = @"fo:margin-top";
        /// <summary>
        /// The min and max size names sit apart from fo:height and fo:width in value order. The
        /// pair for width, fo:max-width and fo:min-width, appears next to the height pair rather
        /// than near fo:width.
        /// </summary>
        public const string foMaxHeight = @"fo:max-height";
        public const string foMaxWidth = @"fo:max-width";
        public const string foMinHeight = @"fo:min-height";
        public const string foMinWidth = @"fo:min-width";
        public const string foOrphans = @"fo:orphans";
        public const string foPadding = @"fo:padding";
        public const string foPaddingBottom = @"fo:padding-bottom";
        public const string foPaddingLeft = @"fo:padding-left";
        public const string foPaddingRight = @"fo:padding-right";
        public const string foPaddingTop = @"fo:padding-top";
        public const string foPageHeight = @"fo:page-height";
        public const string foPageWidth = @"fo:page-width";
        public const string foScript = @"fo:script";
        public const string foSpaceAfter = @"fo:space-after";
        public const string foSpaceBefore = @"fo:space-before";
        public const string foStartIndent = @"fo:start-indent";
        public const string foTextAlign = @"fo:text-align";
        public const string foTextAlignLast = @"fo:text-align-last";
        public const string foTextIndent = @"fo:text-indent";
        public const string foTextShadow = @"fo:text-shadow";
        public const string foTextTransform = @"fo:text-transform";
        public const string foWidows = @"fo:widows";
        public const string foWidth = @"fo:width";
        public const string foWrapOption = @"fo:wrap-option";
        /// <summary>
        /// grddl:transformation is the only entry under its prefix. A group can hold a single name,
        /// and it still needs a document that declares the prefix before the name resolves to a
        /// namespace.
        /// </summary>
        public const string grddlTransformation = @"grddl:transformation";
        public const string manifestFullPath = @"manifest:full-path";
        public const string manifestMediaType = @"manifest:media-type";
        public const string manifestPreferredViewMode = @"manifest:preferred-view-mode";
        public const string manifestSize = @"manifest:size";
        public const string manifestVersion = @"manifest:version";
        /// <summary>
        /// The meta counts, from meta:cell-count to meta:word-count, are names only. Their values
        /// are whatever text the document holds, so a missing attribute and a count of zero are
        /// different cases for the code that reads them.
        /// </summary>
        public const string metaCellCount = @"meta:cell-count";
        public const string metaCharacterCount = @"meta:character-count";
        public const string metaDate = @"meta:date";
        public const string metaDrawCount = @"meta:draw-count";
        public const string metaFrameCount = @"meta:frame-count";
        public const string metaImageCount = @"meta:image-count";
        public const string metaName = @"meta:name";
        public const string metaNonWhitespaceCharacterCount = @"meta:non-whitespace-character-count";
        public const string metaObjectCount = @"meta:object-count";
        public const string metaOleObjectCount = @"meta:ole-object-count";
        public const string metaPageCount = @"meta:page-count";
        public const string metaParagraphCount = @"meta:paragraph-count";
        public const string metaRowCount = @"meta:row-count";
        public const string metaSentenceCount = @"meta:sentence-count";
        public const string metaSyllableCount = @"meta:syllable-count";
        public const string metaTableCount = @"meta:table-count";
        /// <summary>
        /// meta:value-type and office:value-type below share a local name and differ only in their
        /// prefix. Choosing one by mistake gives a well-formed name that finds nothing on the
        /// element being read.
        /// </summary>
        public const string metaValueType = @"meta:value-type";
        public const string metaWordCount = @"meta:word-count";
        public const string numberAutomaticOrder = @"number:automatic-order";
        public const string numberCalendar = @"number:calendar";
        public const string numberCountry = @"number:country";
        /// <summary>
        /// number:decimal-places and number:min-decimal-places are separate names. The min- form
        /// sorts among the other number:min-* entries below, not next to this one.
        /// </summary>
        public const string numberDecimalPlaces = @"number:decimal-places";
        public const string numberDecimalReplacement = @"number:decimal-replacement";
        public const string numberDenominatorValue = @"number:denominator-value";
        public const string numberDisplayFactor = @"number:display-factor";
        public const string numberExponentInterval = @"number:exponent-interval";
        public const string numberForcedExponentSign = @"number:forced-exponent-sign";
        public const string numberFormatSource = @"number:format-source";
        public const string numberGrouping = @"number:grouping";
        public const string numberLanguage = @"number:language";
        public const string numberMaxDenominatorValue = @"number:max-denominator-value";
        public const string numberMinDecimalPlaces = @"number:min-decimal-places";
        public const string numberMinDenominatorDigits = @"number:min-denominator-digits";
        public const string numberMinExponentDigits = @"number:min-exponent-digits";
        public const string numberMinIntegerDigits = @"number:min-integer-digits";
        public const string numberMinNumeratorDigits = @"number:min-numerator-digits";
        public const string numberPosition = @"number:position";
        public const string numberPossessiveForm = @"number:possessive-form";
        /// <summary>
        /// rfc is treated as an ordinary word, so number:rfc-language-tag becomes
        /// numberRfcLanguageTag. The same holds for the three style:rfc-language-tag* names in the
        /// style group.
        /// </summary>
        public const string numberRfcLanguageTag = @"number:rfc-language-tag";
        public const string numberScript = @"number:script";
        public const string numberStyle = @"number:style";
        public const string numberTextual = @"number:textual";
        public const string numberTitle = @"number:title";
        public const string numberTransliterationCountry = @"number:transliteration-country";
        public const string numberTransliterationFormat = @"number:transliteration-format";
        public const string numberTransliterationLanguage = @"number:transliteration-language";
        public const string numberTransliterationStyle = @"number:transliteration-style";
        public const string numberTruncateOnOverflow = @"number:truncate-on-overflow";
        /// <summary>
        /// The office group starts with office:boolean-value. office:date-value,
        /// office:string-value and office:time-value follow in alphabetical order, while
        /// office:value and office:value-type come last because their local names begin with v.
        /// </summary>
        public const string officeBooleanValue = @"office:boolean-value";
        public const string officeCurrency = @"office:currency";
        public const string officeDateValue = @"office:date-value";
        public const string officeDisplay = @"office:display";
        public const string officeName = @"office:name";
        public const string officeStringValue = @"office:string-value";
        public const string officeTargetFrameName = @"office:target-frame-name";
        public const string officeTimeValue = @"office:time-value";
        public const string officeTitle = @"office:title";
        public const string officeValue = @"office:value";
        public const string officeValueType = @"office:value-type";
        public const string officeVersion = @"office:version";
        /// <summary>
        /// The presentation names are five constants. presentation:class and
        /// presentation:class-names are adjacent because the first is the start of the second, and
        /// a whole-name match on presentation:class never returns presentation:class-names.
        /// </summary>
        public const string presentationClass = @"presentation:class";
        public const string presentationClassNames = @"presentation:class-names";
        public const string presentationPlaceholder = @"presentation:placeholder";
        public const string presentationStyleName = @"presentation:style-name";
        public const string presentationUserTransformed = @"presentation:user-transformed";
        /// <summary>
        /// The style group starts here and is the second largest after draw. Its names include a
        /// few with the same local part as fo: or draw: entries, such as style:shadow beside
        /// draw:shadow. Prefixed names are compared as whole strings, so these never collide.
        /// </summary>
        public const string styleAutoTextIndent = @"style:auto-text-indent";
        public const string styleAutoUpdate = @"style:auto-update";
        public const string styleBackgroundTransparency = @"style:background-transparency";
        public const string styleBorderLineWidth = @"style:border-line-width";
        public const string styleBorderLineWidthBottom = @"style:border-line-width-bottom";
        public const string styleBorderLineWidthLeft = @"style:border-line-width-left";
        public const string styleBorderLineWidthRight = @"style:border-line-width-right";
        public const string styleBorderLineWidthTop = @"style:border-line-width-top";
        public const string styleCellProtect = @"style:cell-protect";
        public const string styleChar = @"style:char";
        public const string styleClass = @"style:class";
        public const string styleColor = @"style:color";
        public const string styleColumnWidth = @"style:column-width";
        public const string styleContextualSpacing = @"style:contextual-spacing";
        public const string styleCountryAsian = @"style:country-asian";
        public const string styleCountryComplex = @"style:country-complex";
        public const string styleDataStyleName = @"style:data-style-name";
        public const string styleDecimalPlaces = @"style:decimal-places";
        public const string styleDefaultOutlineLevel = @"style:default-outline-level";
        /// <summary>
        /// bl-tr and tl-br consist of two-letter words, so each is capitalized on its own.
        /// style:diagonal-bl-tr becomes styleDiagonalBlTr, and the -widths form adds Widths to give
        /// styleDiagonalBlTrWidths.
        /// </summary>
        public const string styleDiagonalBlTr = @"style:diagonal-bl-tr";
        public const string styleDiagonalBlTrWidths = @"style:diagonal-bl-tr-widths";
        public const string styleDiagonalTlBr = @"style:diagonal-tl-br";
        public const string styleDiagonalTlBrWidths = @"style:diagonal-tl-br-widths";
        public const string styleDirection = @"style:direction";
        public const string styleDisplay = @"style:display";
        public const string styleDisplayName = @"style:display-name";
        public const string styleDistance = @"style:distance";
        public const string styleDynamicSpacing = @"style:dynamic-spacing";
        public const string styleEditable = @"style:editable";
        public const string styleFamily = @"style:family";
        public const string styleFirstPageNumber = @"style:first-page-number";
        public const string styleFlowWithText = @"style:flow-with-text";
        public const string styleFontAdornments = @"style:font-adornments";
        public const string styleFontCharset = @"style:font-charset";
        public const string styleFontCharsetAsian = @"style:font-charset-asian";
        public const string styleFontCharsetComplex = @"style:font-charset-complex";
        /// <summary>
        /// The Asian and complex-script variants of the font names appear as separate constants
        /// with -asian or -complex suffixes. Each sorts after its plain form, for example
        /// style:font-family-asian before style:font-family-complex, and before the longer
        /// style:font-family-generic.
        /// </summary>
        public const string styleFontFamilyAsian = @"style:font-family-asian";
        public const string styleFontFamilyComplex = @"style:font-family-complex";
        public const string styleFontFamilyGeneric = @"style:font-family-generic";
        public const string styleFontFamilyGenericAsian = @"style:font-family-generic-asian";
        public const string styleFontFamilyGenericComplex = @"style:font-family-generic-complex";
        public const string styleFontIndependentLineSpacing = @"style:font-independent-line-spacing";
        public const string styleFontName = @"style:font-name";
        public const string styleFontNameAsian = @"style:font-name-asian";
        public const string styleFontNameComplex = @"style:font-name-complex";
        public const string styleFontPitch = @"style:font-pitch";
        public const string styleFontPitchAsian = @"style:font-pitch-asian";
        public const string styleFontPitchComplex = @"style:font-pitch-complex";
        public const string styleFontRelief = @"style:font-relief";
        public const string styleFontSizeAsian = @"style:font-size-asian";
        public const string styleFontSizeComplex = @"style:font-size-complex";
        public const string styleFontSizeRel = @"style:font-size-rel";
        public const string styleFontSizeRelAsian = @"style:font-size-rel-asian";
        public const string styleFontSizeRelComplex = @"style:font-size-rel-complex";
        public const string styleFontStyleAsian = @"style:font-style-asian";
        public const string styleFontStyleComplex = @"style:font-style-complex";
        public const string styleFontStyleName = @"style:font-style-name";
        public const string styleFontStyleNameAsian = @"style:font-style-name-asian";
        public const string styleFontStyleNameComplex = @"style:font-style-name-complex";
        public const string styleFontWeightAsian = @"style:font-weight-asian";
        public const string styleFontWeightComplex = @"style:font-weight-complex";
        public const string styleFootnoteMaxHeight = @"style:footnote-max-height";
        public const string styleGlyphOrientationVertical = @"style:glyph-orientation-vertical";
        public const string styleHeight = @"style:height";
        public const string styleHorizontalPos = @"style:horizontal-pos";
        public const string styleHorizontalRel = @"style:horizontal-rel";
        public const string styleJoinBorder = @"style:join-border";
        public const string styleJustifySingleWord = @"style:justify-single-word";
        public const string styleLanguageAsian = @"style:language-asian";
        public const string styleLanguageComplex = @"style:language-complex";
        public const string styleLayoutGridBaseHeight = @"style:layout-grid-base-height";
        public const string styleLayoutGridBaseWidth = @"style:layout-grid-base-width";
        public const string styleLayoutGridColor = @"style:layout-grid-color";
        public const string styleLayoutGridDisplay = @"style:layout-grid-display";
        public const string styleLayoutGridLines = @"style:layout-grid-lines";
        public const string styleLayoutGridMode = @"style:layout-grid-mode";
        public const string styleLayoutGridPrint = @"style:layout-grid-print";
        public const string styleLayoutGridRubyBelow = @"style:layout-grid-ruby-below";
        public const string styleLayoutGridRubyHeight = @"style:layout-grid-ruby-height";
        public const string styleLayoutGridSnapTo = @"style:layout-grid-snap-to";
        public const string styleLayoutGridStandardMode = @"style:layout-grid-standard-mode";
        public const string styleLeaderChar = @"style:leader-char";
        public const string styleLeaderColor = @"style:leader-color";
        public const string styleLeaderStyle = @"style:leader-style";
        public const string styleLeaderText = @"style:leader-text";
        public const string styleLeaderTextStyle = @"style:leader-text-style";
        public const string styleLeaderType = @"style:leader-type";
        public const string styleLeaderWidth = @"style:leader-width";
        public const string styleLength = @"style:length";
        public const string styleLetterKerning = @"style:letter-kerning";
        public const string styleLineBreak = @"style:line-break";
        public const string styleLineHeightAtLeast = @"style:line-height-at-least";
        public const string styleLineSpacing = @"style:line-spacing";
        public const string styleLines = @"style:lines";
        public const string styleListLevel = @"style:list-level";
        public const string styleListStyleName = @"style:list-style-name";
        public const string styleMasterPageName = @"style:master-page-name";
        public const string styleMayBreakBetweenRows = @"style:may-break-between-rows";
        public const string styleMinRowHeight = @"style:min-row-height";
        public const string styleMirror = @"style:mirror";
        /// <summary>
        /// style:name differs from style:style-name, style:display-name, style:parent-style-name
        /// and style:next-style-name. These five are separate lookups, and a reader that follows a
        /// reference from one style to another must use the one that matches the attribute it is
        /// reading.
        /// </summary>
        public const string styleName = @"style:name";
        public const string styleNextStyleName = @"style:next-style-name";
        public const string styleNumFormat = @"style:num-format";
        public const string styleNumLetterSync = @"style:num-letter-sync";
        public const string styleNumPrefix = @"style:num-prefix";
        public const string styleNumSuffix = @"style:num-suffix";
        public const string styleNumberWrappedParagraphs = @"style:number-wrapped-paragraphs";
        public const string styleOverflowBehavior = @"style:overflow-behavior";
        public const string stylePageLayoutName = @"style:page-layout-name";
        public const string stylePageNumber = @"style:page-number";
        public const string stylePageUsage = @"style:page-usage";
        public const string stylePaperTrayName = @"style:paper-tray-name";
        public const string styleParentStyleName = @"style:parent-style-name";
        public const string stylePercentageDataStyleName = @"style:percentage-data-style-name";
        public const string stylePosition = @"style:position";
        public const string stylePrint = @"style:print";
        public const string stylePrintContent = @"style:print-content";
        public const string stylePrintOrientation = @"style:print-orientation";
        public const string stylePrintPageOrder = @"style:print-page-order";
        public const string styleProtect = @"style:protect";
        public const string stylePunctuationWrap = @"style:punctuation-wrap";
        public const string styleRegisterTrue = @"style:register-true";
        public const string styleRegisterTruthRefStyleName = @"style:register-truth-ref-style-name";
        public const string styleRelColumnWidth = @"style:rel-column-width";
        public const string styleRelHeight = @"style:rel-height";
        public const string styleRelWidth = @"style:rel-width";
        public const string styleRepeat = @"style:repeat";
        public const string styleRepeatContent = @"style:repeat-content";
        public const string styleRfcLanguageTag = @"style:rfc-language-tag";
        public const string styleRfcLanguageTagAsian = @"style:rfc-language-tag-asian";
        public const string styleRfcLanguageTagComplex = @"style:rfc-language-tag-complex";
        public const string styleRotationAlign = @"style:rotation-align";
        public const string styleRotationAngle = @"style:rotation-angle";
        public const string styleRowHeight = @"style:row-height";
        public const string styleRunThrough = @"style:run-through";
        public const string styleScaleTo = @"style:scale-to";
        public const string styleScaleToPages = @"style:scale-to-pages";
        /// <summary>
        /// These two values end in an uppercase X and Y, unlike most values here. XML compares
        /// names with case, so style:scale-to-x would not match. They sort after
        /// style:scale-to-pages, so the ordering in this group ignores case, because an ordinal
        /// comparison would put an uppercase X before a lowercase p.
        /// </summary>
        public const string styleScaleToX = @"style:scale-to-X";
        public const string styleScaleToY = @"style:scale-to-Y";
        public const string styleScriptAsian = @"style:script-asian";
        public const string styleScriptComplex = @"style:script-complex";
        public const string styleScriptType = @"style:script-type";
        public const string styleShadow = @"style:shadow";
        public const string styleShrinkToFit = @"style:shrink-to-fit";
        public const string styleSnapToLayoutGrid = @"style:snap-to-layout-grid";
        /// <summary>
        /// style:style repeats its prefix as its local name, giving the field styleStyle. It comes
        /// before style:style-name because it is the start of that longer value.
        /// </summary>
        public const string styleStyle = @"style:style";
        public const string styleStyleName = @"style:style-name";
        public const string styleTabStopDistance = @"style:tab-stop-distance";
        public const string styleTableCentering = @"style:table-centering";
        public const string styleTextAlignSource = @"style:text-align-source";
        public const string styleTextAutospace = @"style:text-autospace";
        public const string styleTextBlinking = @"style:text-blinking";
        public const string styleTextCombine = @"style:text-combine";
        public const string styleTextCombineEndChar = @"style:text-combine-end-char";
        public const string styleTextCombineStartChar = @"style:text-combine-start-char";
        public const string styleTextEmphasize = @"style:text-emphasize";
        public const string styleTextLineThroughColor = @"style:text-line-through-color";
        public const string styleTextLineThroughMode = @"style:text-line-through-mode";
        public const string styleTextLineThroughStyle = @"style:text-line-through-style";
        public const string styleTextLineThroughText = @"style:text-line-through-text";
        public const string styleTextLineThroughTextStyle = @"style:text-line-through-text-style";
        public const string styleTextLineThroughType = @"style:text-line-through-type";
        public const string styleTextLineThroughWidth = @"style:text-line-through-width";
        public const string styleTextOutline = @"style:text-outline";
        public const string styleTextOverlineColor = @"style:text-overline-color";
        public const string styleTextOverlineMode = @"style:text-overline-mode";
        public const string styleTextOverlineStyle = @"style:text-overline-style";
        public const string styleTextOverlineType = @"style:text-overline-type";
        public const string styleTextOverlineWidth = @"style:text-overline-width";
        public const string styleTextPosition = @"style:text-position";
        public const string styleTextRotationAngle = @"style:text-rotation-angle";
        public const string styleTextRotationScale = @"style:text-rotation-scale";
        public const string styleTextScale = @"style:text-scale";
        public const string styleTextUnderlineColor = @"style:text-underline-color";
        public const string styleTextUnderlineMode = @"style:text-underline-mode";
        public const string styleTextUnderlineStyle = @"style:text-underline-style";
        public const string styleTextUnderlineType = @"style:text-underline-type";
        public const string styleTextUnderlineWidth = @"style:text-underline-width";
        public const string styleType = @"style:type";
        public const string styleUseOptimalColumnWidth = @"style:use-optimal-column-width";
        public const string styleUseOptimalRowHeight = @"style:use-optimal-row-height";
        public const string styleUseWindowFontColor = @"style:use-window-font-color";
        public const string styleVerticalAlign = @"style:vertical-align";
        public const string styleVerticalPos = @"style:vertical-pos";
        public const string styleVerticalRel = @"style:vertical-rel";
        public const string styleVolatile = @"style:volatile";
        public const string styleWidth = @"style:width";
        public const string styleWrap = @"style:wrap";
        public const string styleWrapContour = @"style:wrap-contour";
        public const string styleWrapContourMode = @"style:wrap-contour-mode";
        public const string styleWrapDynamicThreshold = @"style:wrap-dynamic-threshold";
        public const string styleWritingMode = @"style:writing-mode";
        public const string styleWritingModeAutomatic = @"style:writing-mode-automatic";
        /// <summary>
        /// The svg group starts here. svg:font-family, svg:font-size and the other svg:font-* names
        /// repeat fo: local names from above. Several single-word values, such as svg:alphabetic or
        /// svg:hanging, become a field by capitalizing that one word.
        /// </summary>
        public const string svgAccentHeight = @"svg:accent-height";
        public const string svgAlphabetic = @"svg:alphabetic";
        public const string svgAscent = @"svg:ascent";
        public const string svgBbox = @"svg:bbox";
        public const string svgCapHeight = @"svg:cap-height";
        /// <summary>
        /// svg:d has a one-letter local name, so its field is svgD. text:c in the text group
        /// follows the same rule, giving textC.
        /// </summary>
        public const string svgD = @"svg:d";
        public const string svgDescent = @"svg:descent";
        public const string svgFillRule = @"svg:fill-rule";
        public const string svgFontFamily = @"svg:font-family";
        public const string svgFontSize = @"svg:font-size";
        public const string svgFontStretch = @"svg:font-stretch";
        public const string svgFontStyle = @"svg:font-style";
        public const string svgFontVariant = @"svg:font-variant";
        public const string svgFontWeight = @"svg:font-weight";
        public const string svgHanging = @"svg:hanging";
        public const string svgHeight = @"svg:height";
        public const string svgIdeographic = @"svg:ideographic";
        public const string svgMathematical = @"svg:mathematical";
        public const string svgOverlinePosition = @"svg:overline-position";
        public const string svgOverlineThickness = @"svg:overline-thickness";
        /// <summary>
        /// A digit stays attached when the hyphen is dropped, so svg:panose-1 becomes svgPanose1.
        /// svg:x1, svg:x2, svg:y1 and svg:y2 have no hyphen and simply capitalize the letter.
        /// </summary>
        public const string svgPanose1 = @"svg:panose-1";
        public const string svgSlope = @"svg:slope";
        public const string svgStemh = @"svg:stemh";
        public const string svgStemv = @"svg:stemv";
        public const string svgStrikethroughPosition = @"svg:strikethrough-position";
        public const string svgStrikethroughThickness = @"svg:strikethrough-thickness";
        public const string svgStrokeColor = @"svg:stroke-color";
        public const string svgStrokeLinecap = @"svg:stroke-linecap";
        public const string svgStrokeOpacity = @"svg:stroke-opacity";
        public const string svgStrokeWidth = @"svg:stroke-width";
        public const string svgUnderlinePosition = @"svg:underline-position";
        public const string svgUnderlineThickness = @"svg:underline-thickness";
        public const string svgUnicodeRange = @"svg:unicode-range";
        public const string svgUnitsPerEm = @"svg:units-per-em";
        public const string svgVAlphabetic = @"svg:v-alphabetic";
        public const string svgVHanging = @"svg:v-hanging";
        public const string svgVIdeographic = @"svg:v-ideographic";
        public const string svgVMathematical = @"svg:v-mathematical";
        /// <summary>
        /// svg:viewBox keeps its inner capital B in the value, and the field name copies it.
        /// Because XML names are case-sensitive, a lowercase spelling of this value would match
        /// nothing.
        /// </summary>
        public const string svgViewBox = @"svg:viewBox";
        public const string svgWidth = @"svg:width";
        public const string svgWidths = @"svg:widths";
        /// <summary>
        /// The order here is svg:x, then svg:x-height, then svg:x1, because the end of a string
        /// sorts first, then a hyphen, then the digit 1. The same order holds for svg:y and its
        /// forms below.
        /// </summary>
        public const string svgX = @"svg:x";
        public const string svgXHeight = @"svg:x-height";
        public const string svgX1 = @"svg:x1";
        public const string svgX2 = @"svg:x2";
        public const string svgY = @"svg:y";
        public const string svgY1 = @"svg:y1";
        public const string svgY2 = @"svg:y2";
        /// <summary>
        /// The table group starts here. table:name, table:style-name and table:protect share local
        /// names with entries under other prefixes, while the table:number-* names read as counts.
        /// As with every constant here, the stored value is only the name, and parsing the
        /// attribute's text is left to the reader.
        /// </summary>
        public const string tableAlign = @"table:align";
        public const string tableBorderModel = @"table:border-model";
        public const string tableContentValidationName = @"table:content-validation-name";
        public const string tableDefaultCellStyleName = @"table:default-cell-style-name";
        public const string tableDisplay = @"table:display";
        public const string tableEndCellAddress = @"table:end-cell-address";
        public const string tableEndX = @"table:end-x";
        public const string tableEndY = @"table:end-y";
        public const string tableFormula = @"table:formula";
        public const string tableIsSubTable = @"table:is-sub-table";
        public const string tableName = @"table:name";
        /// <summary>
        /// table:number-columns-repeated and table:number-columns-spanned are separate names whose
        /// values can differ on the same element. They sort apart from table:number-rows-repeated
        /// and table:number-rows-spanned because columns precedes rows, with the matrix forms
        /// sitting between them.
        /// </summary>
        public const string tableNumberColumnsRepeated = @"table:number-columns-repeated";
        public const string tableNumberColumnsSpanned = @"table:number-columns-spanned";
        public const string tableNumberMatrixColumnsSpanned = @"table:number-matrix-columns-spanned";
        public const string tableNumberMatrixRowsSpanned = @"table:number-matrix-rows-spanned";
        public const string tableNumberRowsRepeated = @"table:number-rows-repeated";
        public const string tableNumberRowsSpanned = @"table:number-rows-spanned";
        public const string tablePrint = @"table:print";
        public const string tablePrintRanges = @"table:print-ranges";
        public const string tableProtect = @"table:protect";
        public const string tableProtected = @"table:protected";
        /// <summary>
        /// table:protection-key is followed by table:protection-key-digest-algorithm, a separate
        /// name that begins with the whole of the first. text:protection-key and its digest form in
        /// the text group repeat this pairing under another prefix.
        /// </summary>
        public const string tableProtectionKey = @"table:protection-key";
        public const string tableProtectionKeyDigestAlgorithm = @"table:protection-key-digest-algorithm";
        public const string tableStyleName = @"table:style-name";
        public const string tableTabColor = @"table:tab-color";
        public const string tableTableBackground = @"table:table-background";
        public const string tableTemplateName = @"table:template-name";
        public const string tableUseBandingColumnsStyles = @"table:use-banding-columns-styles";
        public const string tableUseBandingRowsStyles = @"table:use-banding-rows-styles";
        public const string tableUseFirstColumnStyles = @"table:use-first-column-styles";
        public const string tableUseFirstRowStyles = @"table:use-first-row-styles";
        public const string tableUseLastColumnStyles = @"table:use-last-column-styles";
        public const string tableUseLastRowStyles = @"table:use-last-row-styles";
        public const string tableVisibility = @"table:visibility";
        /// <summary>
        /// The text group starts here. Its values include short names such as text:c and text:id
        /// and long ones such as text:list-level-position-and-space-mode, and they follow the same
        /// naming and ordering rules as the other groups.
        /// </summary>
        public const string textAnchorPageNumber = @"text:anchor-page-number";
        public const string textAnchorType = @"text:anchor-type";
        public const string textAnimation = @"text:animation";
        public const string textAnimationDelay = @"text:animation-delay";
        public const string textAnimationDirection = @"text:animation-direction";
        public const string textAnimationRepeat = @"text:animation-repeat";
        public const string textAnimationStartInside = @"text:animation-start-inside";
        public const string textAnimationSteps = @"text:animation-steps";
        public const string textAnimationStopInside = @"text:animation-stop-inside";
        public const string textBibliographyDataField = @"text:bibliography-data-field";
        public const string textBulletChar = @"text:bullet-char";
        public const string textBulletRelativeSize = @"text:bullet-relative-size";
        public const string textC = @"text:c";
        public const string textCitationBodyStyleName = @"text:citation-body-style-name";
        public const string textCitationStyleName = @"text:citation-style-name";
        public const string textClassNames = @"text:class-names";
        public const string textColumnName = @"text:column-name";
        public const string textCondStyleName = @"text:cond-style-name";
        public const string textCondition = @"text:condition";
        public const string textConsecutiveNumbering = @"text:consecutive-numbering";
        public const string textContinueList = @"text:continue-list";
        public const string textContinueNumbering = @"text:continue-numbering";
        public const string textCountEmptyLines = @"text:count-empty-lines";
        public const string textCountInTextBoxes = @"text:count-in-text-boxes";
        public const string textDatabaseName = @"text:database-name";
        public const string textDateAdjust = @"text:date-adjust";
        public const string textDateValue = @"text:date-value";
        public const string textDefaultStyleName = @"text:default-style-name";
        public const string textDisplay = @"text:display";
        public const string textDisplayLevels = @"text:display-levels";
        public const string textDontBalanceTextColumns = @"text:dont-balance-text-columns";
        public const string textDuration = @"text:duration";
        public const string textFixed = @"text:fixed";
        public const string textFootnotesPosition = @"text:footnotes-position";
        public const string textGlobal = @"text:global";
        /// <summary>
        /// text:id is a separate string from draw:id and xml:id. All three are looked up
        /// independently, so an element carrying only one of them will not be found by a lookup for
        /// another.
        /// </summary>
        public const string textId = @"text:id";
        public const string textIncrement = @"text:increment";
        public const string textIndexScope = @"text:index-scope";
        public const string textIsListHeader = @"text:is-list-header";
        public const string textLabel = @"text:label";
        public const string textLabelFollowedBy = @"text:label-followed-by";
        public const string textLevel = @"text:level";
        public const string textLineNumber = @"text:line-number";
        public const string textListLevelPositionAndSpaceMode = @"text:list-level-position-and-space-mode";
        public const string textListTabStopPosition = @"text:list-tab-stop-position";
        public const string textMasterPageName = @"text:master-page-name";
        public const string textMinLabelDistance = @"text:min-label-distance";
        public const string textMinLabelWidth = @"text:min-label-width";
        public const string textName = @"text:name";
        public const string textNoteClass = @"text:note-class";
        public const string textNumberLines = @"text:number-lines";
        public const string textNumberPosition = @"text:number-position";
        public const string textOffset = @"text:offset";
        public const string textOutlineLevel = @"text:outline-level";
        public const string textPageAdjust = @"text:page-adjust";
        public const string textProtected = @"text:protected";
        public const string textProtectionKey = @"text:protection-key";
        public const string textProtectionKeyDigestAlgorithm = @"text:protection-key-digest-algorithm";
        public const string textRefName = @"text:ref-name";
        public const string textReferenceFormat = @"text:reference-format";
        public const string textRelativeTabStopPosition = @"text:relative-tab-stop-position";
        public const string textRestartNumbering = @"text:restart-numbering";
        public const string textRestartOnPage = @"text:restart-on-page";
        public const string textSelectPage = @"text:select-page";
        public const string textSpaceBefore = @"text:space-before";
        public const string textStartNumberingAt = @"text:start-numbering-at";
        public const string textStartValue = @"text:start-value";
        public const string textStringValue = @"text:string-value";
        /// <summary>
        /// text:style-name is one of several style-name values here, alongside draw:,
        /// presentation:, style: and table: forms. text:cond-style-name and text:visited-style-name
        /// are distinct names again, sorted at their own places.
        /// </summary>
        public const string textStyleName = @"text:style-name";
        public const string textStyleOverride = @"text:style-override";
        public const string textTabRef = @"text:tab-ref";
        public const string textTableName = @"text:table-name";
        public const string textTableType = @"text:table-type";
        public const string textTimeAdjust = @"text:time-adjust";
        public const string textTimeValue = @"text:time-value";
        public const string textUseIndexMarks = @"text:use-index-marks";
        public const string textUseIndexSourceStyles = @"text:use-index-source-styles";
        public const string textUseOutlineLevel = @"text:use-outline-level";
        public const string textUseSoftPageBreaks = @"text:use-soft-page-breaks";
        public const string textValue = @"text:value";
        public const string textVisitedStyleName = @"text:visited-style-name";
        /// <summary>
        /// The xhtml group holds four single-word names, so each field is the prefix followed by
        /// one capitalized word, for example xhtmlDatatype for xhtml:datatype.
        /// </summary>
        public const string xhtmlAbout = @"xhtml:about";
        public const string xhtmlContent = @"xhtml:content";
        public const string xhtmlDatatype = @"xhtml:datatype";
        public const string xhtmlProperty = @"xhtml:property";
        /// <summary>
        /// The xlink names are all single words after the prefix, and xlink:href sorts between
        /// xlink:actuate and xlink:show. Like every other prefix here except xml, xlink resolves
        /// only where the document declares it.
        /// </summary>
        public const string xlinkActuate = @"xlink:actuate";
        public const string xlinkHref = @"xlink:href";
        public const string xlinkShow = @"xlink:show";
        public const string xlinkTitle = @"xlink:title";
        public const string xlinkType = @"xlink:type";
        /// <summary>
        /// xml is the one prefix that XML binds to a fixed namespace without any declaration, so
        /// xml:id resolves in every document. Each of the other prefixes in this class depends on
        /// the document declaring it with an xmlns attribute.
        /// </summary>
        public const string xmlId = @"xml:id";
    }
}
