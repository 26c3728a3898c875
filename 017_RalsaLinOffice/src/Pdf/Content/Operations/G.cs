/*
 * Describes a group of PDF content-stream operators: colour, shading, inline image, XObject,
 * marked content and compatibility. Each one is a small stateless IPdfContentOperationInfo class.
 * Every class reports its operator, a category and a fixed Page number. Validate checks the
 * operand types through PdfContentOperationInfoHelper.CheckOperands and returns a
 * PdfInvalidContentOperationInfo for the outcome. Execute does no checking of its own: it casts
 * the operands and forwards them to the IPdfBasicContentContext method named like the class, so
 * operands are expected to have passed Validate before Execute runs.
 */
using System.Collections.Generic;
using RalsaLin.Office.Pdf.Objects;

namespace RalsaLin.Office.Pdf.Content.Operations
{
    /// <summary>
    ///  Information about the content operator "G".
    /// </summary>
    sealed class G : IPdfContentOperationInfo
    {
        #region IPdfContentOperationInfo メンバ

        /// <summary>
        /// Ties this class to the G operator, which in PDF sets the stroking colour to a grey
        /// level. The class g below is its nonstroking counterpart.
        /// </summary>
        public PdfContentOperator Operator
        {
            get { return PdfContentOperator.G; }
        }

        public PdfContentOperatorCategory Category
        {
            get { return PdfContentOperatorCategory.Color; }
        }

        /// <summary>
        /// A fixed number shared by all six colour operators in this file. Neither Execute nor
        /// Validate uses it.
        /// </summary>
        public int Page
        {
            get { return 180; }
        }

        public void Execute(PdfBasicContentOperandList operands, IPdfBasicContentContext context)
        {
            // Casts the single operand to PdfNumber and passes its value on. If operand 0 is not a
            // PdfNumber the cast throws InvalidCastException, which is why Validate is expected to
            // run first.
            context.G(((PdfNumber)operands[0]).Value);
        }

        public PdfInvalidContentOperationInfo Validate(PdfBasicContentOperandList operands)
        {
            // Checks the operands against the Number type, for the one operand Execute reads.
            return PdfContentOperationInfoHelper.CheckOperands(this, operands, PdfBasicObjectType.Number);
        }

        #endregion
    }
    /// <summary>
    ///  Information about the content operator "g".
    /// </summary>
    sealed class g : IPdfContentOperationInfo
    {
        #region IPdfContentOperationInfo メンバ

        /// <summary>
        /// Ties this class to g, the nonstroking grey operator. It takes the same single number as
        /// G.
        /// </summary>
        public PdfContentOperator Operator
        {
            get { return PdfContentOperator.g; }
        }

        public PdfContentOperatorCategory Category
        {
            get { return PdfContentOperatorCategory.Color; }
        }

        public int Page
        {
            get { return 180; }
        }

        public void Execute(PdfBasicContentOperandList operands, IPdfBasicContentContext context)
        {
            // Forwards to context.g rather than context.G, so the context can keep stroking and
            // nonstroking colours apart.
            context.g(((PdfNumber)operands[0]).Value);
        }

        public PdfInvalidContentOperationInfo Validate(PdfBasicContentOperandList operands)
        {
            return PdfContentOperationInfoHelper.CheckOperands(this, operands, PdfBasicObjectType.Number);
        }

        #endregion
    }
    /// <summary>
    ///  Information about the content operator "RG".
    /// </summary>
    sealed class RG : IPdfContentOperationInfo
    {
        #region IPdfContentOperationInfo メンバ

        /// <summary>
        /// Ties this class to RG, which sets the stroking colour from three RGB components.
        /// </summary>
        public PdfContentOperator Operator
        {
            get { return PdfContentOperator.RG; }
        }

        public PdfContentOperatorCategory Category
        {
            get { return PdfContentOperatorCategory.Color; }
        }

        public int Page
        {
            get { return 180; }
        }

        public void Execute(PdfBasicContentOperandList operands, IPdfBasicContentContext context)
        {
            // Reads operands 0, 1 and 2 in order as the red, green and blue components.
            context.RG(((PdfNumber)operands[0]).Value, ((PdfNumber)operands[1]).Value, ((PdfNumber)operands[2]).Value);
        }

        public PdfInvalidContentOperationInfo Validate(PdfBasicContentOperandList operands)
        {
            // The count 3 passed with the Number type matches the three operands Execute reads. A
            // list that passes this check keeps the indexes 0 to 2 in range.
            return PdfContentOperationInfoHelper.CheckOperands(this, operands, PdfBasicObjectType.Number, 3);
        }

        #endregion
    }
    /// <summary>
    ///  Information about the content operator "rg".
    /// </summary>
    sealed class rg : IPdfContentOperationInfo
    {
        #region IPdfContentOperationInfo メンバ

        /// <summary>
        /// Ties this class to rg, the nonstroking RGB operator. Its operands are the same as RG's.
        /// </summary>
        public PdfContentOperator Operator
        {
            get { return PdfContentOperator.rg; }
        }

        public PdfContentOperatorCategory Category
        {
            get { return PdfContentOperatorCategory.Color; }
        }

        public int Page
        {
            get { return 180; }
        }

        public void Execute(PdfBasicContentOperandList operands, IPdfBasicContentContext context)
        {
            // Takes the same three-number layout as RG but forwards to the nonstroking method.
            context.rg(((PdfNumber)operands[0]).Value, ((PdfNumber)operands[1]).Value, ((PdfNumber)operands[2]).Value);
        }

        public PdfInvalidContentOperationInfo Validate(PdfBasicContentOperandList operands)
        {
            return PdfContentOperationInfoHelper.CheckOperands(this, operands, PdfBasicObjectType.Number, 3);
        }

        #endregion
    }
    /// <summary>
    ///  Information about the content operator "K".
    /// </summary>
    sealed class K : IPdfContentOperationInfo
    {
        #region IPdfContentOperationInfo メンバ

        /// <summary>
        /// Ties this class to K, which sets the stroking colour from four CMYK components.
        /// </summary>
        public PdfContentOperator Operator
        {
            get { return PdfContentOperator.K; }
        }

        public PdfContentOperatorCategory Category
        {
            get { return PdfContentOperatorCategory.Color; }
        }

        public int Page
        {
            get { return 180; }
        }

        public void Execute(PdfBasicContentOperandList operands, IPdfBasicContentContext context)
        {
            // Reads operands 0 to 3 in order as cyan, magenta, yellow and black.
            context.K(((PdfNumber)operands[0]).Value, ((PdfNumber)operands[1]).Value, ((PdfNumber)operands[2]).Value, ((PdfNumber)operands[3]).Value);
        }

        public PdfInvalidContentOperationInfo Validate(PdfBasicContentOperandList operands)
        {
            // The count 4 matches the four operands Execute reads.
            return PdfContentOperationInfoHelper.CheckOperands(this, operands, PdfBasicObjectType.Number, 4);
        }

        #endregion
    }
    /// <summary>
    ///  Information about the content operator "k".
    /// </summary>
    sealed class k : IPdfContentOperationInfo
    {
        #region IPdfContentOperationInfo メンバ

        /// <summary>
        /// Ties this class to k, the nonstroking CMYK operator. Its operands are the same as K's.
        /// </summary>
        public PdfContentOperator Operator
        {
            get { return PdfContentOperator.k; }
        }

        public PdfContentOperatorCategory Category
        {
            get { return PdfContentOperatorCategory.Color; }
        }

        public int Page
        {
            get { return 180; }
        }

        public void Execute(PdfBasicContentOperandList operands, IPdfBasicContentContext context)
        {
            context.k(((PdfNumber)operands[0]).Value, ((PdfNumber)operands[1]).Value, ((PdfNumber)operands[2]).Value, ((PdfNumber)operands[3]).Value);
        }

        public PdfInvalidContentOperationInfo Validate(PdfBasicContentOperandList operands)
        {
            return PdfContentOperationInfoHelper.CheckOperands(this, operands, PdfBasicObjectType.Number, 4);
        }

        #endregion
    }
    /// <summary>
    ///  Information about the content operator "sh".
    /// </summary>
    sealed class sh : IPdfContentOperationInfo
    {
        #region IPdfContentOperationInfo メンバ

        /// <summary>
        /// Ties this class to sh, which paints a shading named by its single operand. Its category
        /// and Page value differ from those of the colour operators.
        /// </summary>
        public PdfContentOperator Operator
        {
            get { return PdfContentOperator.sh; }
        }

        public PdfContentOperatorCategory Category
        {
            get { return PdfContentOperatorCategory.ShadingPatterns; }
        }

        public int Page
        {
            get { return 190; }
        }

        public void Execute(PdfBasicContentOperandList operands, IPdfBasicContentContext context)
        {
            // The name is passed on as a PdfName and is not looked up here.
            context.sh((PdfName)operands[0]);
        }

        public PdfInvalidContentOperationInfo Validate(PdfBasicContentOperandList operands)
        {
            return PdfContentOperationInfoHelper.CheckOperands(this, operands, PdfBasicObjectType.Name);
        }

        #endregion
    }
    /// <summary>
    ///  Information about the content operator "BI".
    /// </summary>
    sealed class InlineImage : IPdfContentOperationInfo
    {
        #region IPdfContentOperationInfo メンバ

        /// <summary>
        /// Reports the BI operator even though the class is named InlineImage. The image is handed
        /// over as a single stream operand.
        /// </summary>
        public PdfContentOperator Operator
        {
            get { return PdfContentOperator.BI; }
        }

        public PdfContentOperatorCategory Category
        {
            get { return PdfContentOperatorCategory.InlineImages; }
        }

        public int Page
        {
            get { return 223; }
        }

        public void Execute(PdfBasicContentOperandList operands, IPdfBasicContentContext context)
        {
            // The operand is cast to PdfStream, matching the Stream type that Validate checks for.
            context.InlineImage((PdfStream)operands[0]);
        }

        public PdfInvalidContentOperationInfo Validate(PdfBasicContentOperandList operands)
        {
            return PdfContentOperationInfoHelper.CheckOperands(this, operands, PdfBasicObjectType.Stream);
        }

        #endregion
    }
    /// <summary>
    ///  Information about the content operator "Do".
    /// </summary>
    sealed class Do : IPdfContentOperationInfo
    {
        #region IPdfContentOperationInfo メンバ

        /// <summary>
        /// Ties this class to Do, which paints the XObject named by its single operand.
        /// </summary>
        public PdfContentOperator Operator
        {
            get { return PdfContentOperator.Do; }
        }

        public PdfContentOperatorCategory Category
        {
            get { return PdfContentOperatorCategory.XObjects; }
        }

        public int Page
        {
            get { return 210; }
        }

        public void Execute(PdfBasicContentOperandList operands, IPdfBasicContentContext context)
        {
            // As with sh, the name goes to the context unresolved.
            context.Do((PdfName)operands[0]);
        }

        public PdfInvalidContentOperationInfo Validate(PdfBasicContentOperandList operands)
        {
            return PdfContentOperationInfoHelper.CheckOperands(this, operands, PdfBasicObjectType.Name);
        }

        #endregion
    }
    /// <summary>
    ///  Information about the content operator "MP".
    /// </summary>
    sealed class MP : IPdfContentOperationInfo
    {
        #region IPdfContentOperationInfo メンバ

        /// <summary>
        /// Ties this class to MP, a marked-content point that carries only a tag name.
        /// </summary>
        public PdfContentOperator Operator
        {
            get { return PdfContentOperator.MP; }
        }

        public PdfContentOperatorCategory Category
        {
            get { return PdfContentOperatorCategory.MarkedContent; }
        }

        public int Page
        {
            // A fixed number shared by the five marked-content operators in this file.
            get { return 561; }
        }

        public void Execute(PdfBasicContentOperandList operands, IPdfBasicContentContext context)
        {
            context.MP((PdfName)operands[0]);
        }

        public PdfInvalidContentOperationInfo Validate(PdfBasicContentOperandList operands)
        {
            return PdfContentOperationInfoHelper.CheckOperands(this, operands, PdfBasicObjectType.Name);
        }

        #endregion
    }
    /// <summary>
    ///  Information about the content operator "DP".
    /// </summary>
    sealed class DP : IPdfContentOperationInfo
    {
        #region IPdfContentOperationInfo メンバ

        /// <summary>
        /// Ties this class to DP, a marked-content point with a tag and a property operand.
        /// </summary>
        public PdfContentOperator Operator
        {
            get { return PdfContentOperator.DP; }
        }

        public PdfContentOperatorCategory Category
        {
            get { return PdfContentOperatorCategory.MarkedContent; }
        }

        public int Page
        {
            get { return 561; }
        }

        public void Execute(PdfBasicContentOperandList operands, IPdfBasicContentContext context)
        {
            // The second operand is passed without a cast because Validate lets it be either a
            // name or a dictionary.
            context.DP((PdfName)operands[0], operands[1]);
        }

        public PdfInvalidContentOperationInfo Validate(PdfBasicContentOperandList operands)
        {
            // Operand 0 must be a Name. The flag combination lets operand 1 be a Name or a
            // Dictionary.
            return PdfContentOperationInfoHelper.CheckOperands(this, operands, PdfBasicObjectType.Name, PdfValueTypes.Name | PdfValueTypes.Dictionary);
        }

        #endregion
    }
    /// <summary>
    ///  Information about the content operator "BMC".
    /// </summary>
    sealed class BMC : IPdfContentOperationInfo
    {
        #region IPdfContentOperationInfo メンバ

        /// <summary>
        /// Ties this class to BMC, which opens a marked-content sequence tagged by one name. The
        /// sequence is closed by EMC.
        /// </summary>
        public PdfContentOperator Operator
        {
            get { return PdfContentOperator.BMC; }
        }

        public PdfContentOperatorCategory Category
        {
            get { return PdfContentOperatorCategory.MarkedContent; }
        }

        public int Page
        {
            get { return 561; }
        }

        public void Execute(PdfBasicContentOperandList operands, IPdfBasicContentContext context)
        {
            context.BMC((PdfName)operands[0]);
        }

        public PdfInvalidContentOperationInfo Validate(PdfBasicContentOperandList operands)
        {
            return PdfContentOperationInfoHelper.CheckOperands(this, operands, PdfBasicObjectType.Name);
        }

        #endregion
    }
    /// <summary>
    ///  Information about the content operator "BDC".
    /// </summary>
    sealed class BDC : IPdfContentOperationInfo
    {
        #region IPdfContentOperationInfo メンバ

        /// <summary>
        /// Ties this class to BDC, which opens a sequence like BMC but also carries a property
        /// operand.
        /// </summary>
        public PdfContentOperator Operator
        {
            get { return PdfContentOperator.BDC; }
        }

        public PdfContentOperatorCategory Category
        {
            get { return PdfContentOperatorCategory.MarkedContent; }
        }

        public int Page
        {
            get { return 561; }
        }

        public void Execute(PdfBasicContentOperandList operands, IPdfBasicContentContext context)
        {
            // Handles its operands the same way as DP: a cast name, followed by the raw second
            // operand.
            context.BDC((PdfName)operands[0], operands[1]);
        }

        public PdfInvalidContentOperationInfo Validate(PdfBasicContentOperandList operands)
        {
            return PdfContentOperationInfoHelper.CheckOperands(this, operands, PdfBasicObjectType.Name, PdfValueTypes.Name | PdfValueTypes.Dictionary);
        }

        #endregion
    }
    /// <summary>
    ///  Information about the content operator "EMC".
    /// </summary>
    sealed class EMC : IPdfContentOperationInfo
    {
        #region IPdfContentOperationInfo メンバ

        /// <summary>
        /// Ties this class to EMC, which closes the sequence opened by BMC or BDC.
        /// </summary>
        public PdfContentOperator Operator
        {
            get { return PdfContentOperator.EMC; }
        }

        public PdfContentOperatorCategory Category
        {
            get { return PdfContentOperatorCategory.MarkedContent; }
        }

        public int Page
        {
            get { return 561; }
        }

        public void Execute(PdfBasicContentOperandList operands, IPdfBasicContentContext context)
        {
            // Reads no operands, so the operand list is ignored.
            context.EMC();
        }

        public PdfInvalidContentOperationInfo Validate(PdfBasicContentOperandList operands)
        {
            // No expected types are passed, which fits an operator that takes no operands.
            return PdfContentOperationInfoHelper.CheckOperands(this, operands);
        }

        #endregion
    }
    /// <summary>
    ///  Information about the content operator "BX".
    /// </summary>
    sealed class BX : IPdfContentOperationInfo
    {
        #region IPdfContentOperationInfo メンバ

        /// <summary>
        /// Ties this class to BX, which begins a compatibility section. In PDF, unknown operators
        /// inside BX…EX are to be ignored rather than reported.
        /// </summary>
        public PdfContentOperator Operator
        {
            get { return PdfContentOperator.BX; }
        }

        public PdfContentOperatorCategory Category
        {
            get { return PdfContentOperatorCategory.Compatibility; }
        }

        public int Page
        {
            // A fixed number shared by BX and EX.
            get { return 90; }
        }

        public void Execute(PdfBasicContentOperandList operands, IPdfBasicContentContext context)
        {
            context.BX();
        }

        public PdfInvalidContentOperationInfo Validate(PdfBasicContentOperandList operands)
        {
            return PdfContentOperationInfoHelper.CheckOperands(this, operands);
        }

        #endregion
    }
    /// <summary>
    ///  Information about the content operator "EX".
    /// </summary>
    sealed class EX : IPdfContentOperationInfo
    {
        #region IPdfContentOperationInfo メンバ

        /// <summary>
        /// Ties this class to EX, which ends the compatibility section opened by BX.
        /// </summary>
        public PdfContentOperator Operator
        {
            get { return PdfContentOperator.EX; }
        }

        public PdfContentOperatorCategory Category
        {
            get { return PdfContentOperatorCategory.Compatibility; }
        }

        public int Page
        {
            get { return 90; }
        }

        public void Execute(PdfBasicContentOperandList operands, IPdfBasicContentContext context)
        {
            context.EX();
        }

        public PdfInvalidContentOperationInfo Validate(PdfBasicContentOperandList operands)
        {
            // Like EMC, it is validated with no operand types, matching an Execute that reads no
            // operands.
            return PdfContentOperationInfoHelper.CheckOperands(this, operands);
        }

        #endregion
    }
}
