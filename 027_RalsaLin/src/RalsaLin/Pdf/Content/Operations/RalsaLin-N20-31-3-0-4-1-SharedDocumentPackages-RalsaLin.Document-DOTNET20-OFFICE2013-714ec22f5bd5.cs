using System.Collections.Generic;
using RalsaLin.Pdf.Content.Operations;
using RalsaLin.Pdf.Objects;
namespace RalsaLin.Pdf.Content.Operations
{
    /// <summary>
    /// Represents the shading (sh) operator.
    /// </summary>
    internal sealed class sh : IPdfContentOperationInfo
    {
        /// <summary>
        /// Gets the operator associated with the operation.
        /// </summary>
		public PdfContentOperator Operator
		{
			// Each operator class maps one content-stream operator to its handler. The value
			// returned here must match the operator the class checks and executes.
			get { return PdfContentOperator.sh; }
		}

        /// <summary>
        /// Gets the operator's content category.
        /// </summary>
        public PdfContentOperatorCategory Category
        {
            get { return PdfContentOperatorCategory.ShadingPatterns; }
        }

        /// <summary>
        /// Gets the page to determines the operator behavior.
        /// </summary>
		public int Page
		{
			// This is a fixed value for this operator. Other marked-content operators below return
			// 561.
			get { return 190; }
		}

        /// <summary>
        /// Executes the operator.
        /// </summary>
        /// <param name="operands">Represents the operator's operands.</param>
        /// <param name="context">Represents the PDF content context.</param>
		public void Execute(PdfBasicContentOperandList operands, IPdfBasicContentContext context)
		{
            // The cast assumes Validate has already accepted a name as the first operand. If
            // Execute is called without validating first, a wrong operand type throws
            // InvalidCastException here.
            context.sh((PdfName)operands[0]);
		}

        /// <summary>
        /// Validates the operator.
        /// </summary>
        /// <param name="operands">Represents the operator operands.</param>
        /// <returns>
        /// Represents the result of the operand check for the specified <paramref name="operands"/>.
        /// </returns>
		public PdfInvalidContentOperationInfo Validate(PdfBasicContentOperandList operands)
		{
            // Exactly one operand is expected, and it must be a name. Execute relies on this check
            // for its cast.
            return PdfContentOperationInfoHelper.CheckOperands(this,
                operands, PdfBasicObjectType.Name);
		}
	}

    /// <summary>
    /// Represents the inline image (BI) operator.
    /// </summary>
    internal sealed class InlineImage : IPdfContentOperationInfo
    {
        /// <summary>
        /// Gets the operator associated with the operation.
        /// </summary>
		public PdfContentOperator Operator
		{
			// Inline image data is handed over as one operand, so this maps to the BI operator
			// rather than to ID or EI.
			get { return PdfContentOperator.BI; }
		}

        /// <summary>
        /// Gets the operator's content category.
        /// </summary>
        public PdfContentOperatorCategory Category
        {
            get { return PdfContentOperatorCategory.InlineImages; }
        }

        /// <summary>
        /// Gets the page to determines the operator behavior.
        /// </summary>
		public int Page
		{
			get { return 223; }
		}

        /// <summary>
        /// Executes the operator.
        /// </summary>
        /// <param name="operands">Represents the operator's operands.</param>
        /// <param name="context">Represents the PDF content context.</param>
		public void Execute(PdfBasicContentOperandList operands, IPdfBasicContentContext context)
		{
            // The cast depends on Validate having accepted a stream operand first.
            context.InlineImage((PdfStream)operands[0]);
		}

        /// <summary>
        /// Validates the operator.
        /// </summary>
        /// <param name="operands">Represents the operator operands.</param>
        /// <returns>
        /// Represents the result of the operand check for the specified <paramref name="operands"/>.
        /// </returns>
		public PdfInvalidContentOperationInfo Validate(PdfBasicContentOperandList operands)
		{
            // Exactly one stream operand is expected. Execute casts it without checking again.
            return PdfContentOperationInfoHelper.CheckOperands(this,
                operands, PdfBasicObjectType.Stream);
		}
	}

    /// <summary>
    /// Represents the do (Do) operator.
    /// </summary>
    internal sealed class Do : IPdfContentOperationInfo
    {
        /// <summary>
        /// Gets the operator associated with the operation.
        /// </summary>
		public PdfContentOperator Operator
		{
			get { return PdfContentOperator.Do; }
		}

        /// <summary>
        /// Gets the operator's content category.
        /// </summary>
        public PdfContentOperatorCategory Category
        {
            get { return PdfContentOperatorCategory.XObjects; }
        }

        /// <summary>
        /// Gets the page to determines the operator behavior.
        /// </summary>
		public int Page
		{
			get { return 210; }
		}

        /// <summary>
        /// Executes the operator.
        /// </summary>
        /// <param name="operands">Represents the operator's operands.</param>
        /// <param name="context">Represents the PDF content context.</param>
		public void Execute(PdfBasicContentOperandList operands, IPdfBasicContentContext context)
		{
            // The name is passed on unresolved. Looking it up in the resources is left to the
            // context.
            context.Do((PdfName)operands[0]);
		}

        /// <summary>
        /// Validates the operator.
        /// </summary>
        /// <param name="operands">Represents the operator operands.</param>
        /// <returns>
        /// Represents the result of the operand check for the specified <paramref name="operands"/>.
        /// </returns>
		public PdfInvalidContentOperationInfo Validate(PdfBasicContentOperandList operands)
		{
            // Do takes a single name operand. Any other operand type or count should be reported
            // by this check.
            return PdfContentOperationInfoHelper.CheckOperands(this,
                operands, PdfBasicObjectType.Name);
		}
	}

    /// <summary>
    /// Represents the marked content point (MP) operator.
    /// </summary>
    internal sealed class MP : IPdfContentOperationInfo
    {
        /// <summary>
        /// Gets the operator associated with the operation.
        /// </summary>
		public PdfContentOperator Operator
		{
			get { return PdfContentOperator.MP; }
		}

        /// <summary>
        /// Gets the operator's content category.
        /// </summary>
        public PdfContentOperatorCategory Category
        {
            get { return PdfContentOperatorCategory.MarkedContent; }
        }

        /// <summary>
        /// Gets the page to determines the operator behavior.
        /// </summary>
		public int Page
		{
			get { return 561; }
		}

        /// <summary>
        /// Executes the operator.
        /// </summary>
        /// <param name="operands">Represents the operator's operands.</param>
        /// <param name="context">Represents the PDF content context.</param>
		public void Execute(PdfBasicContentOperandList operands, IPdfBasicContentContext context)
		{
            // MP carries only a tag name. Compare DP, which also takes a properties operand.
            context.MP((PdfName)operands[0]);
		}

        /// <summary>
        /// Validates the operator.
        /// </summary>
        /// <param name="operands">Represents the operator operands.</param>
        /// <returns>
        /// Represents the result of the operand check for the specified <paramref name="operands"/>.
        /// </returns>
		public PdfInvalidContentOperationInfo Validate(PdfBasicContentOperandList operands)
		{
            // Exactly one name operand is expected.
            return PdfContentOperationInfoHelper.CheckOperands(this,
                operands, PdfBasicObjectType.Name);
		}
	}

    /// <summary>
    /// Represents the marked content point with properties (DP) operator.
    /// </summary>
    internal sealed class DP : IPdfContentOperationInfo
    {
        /// <summary>
        /// Gets the operator associated with the operation.
        /// </summary>
		public PdfContentOperator Operator
		{
			get { return PdfContentOperator.DP; }
		}

        /// <summary>
        /// Gets the operator's content category.
        /// </summary>
        public PdfContentOperatorCategory Category
        {
            get { return PdfContentOperatorCategory.MarkedContent; }
        }

        /// <summary>
        /// Gets the page to determines the operator behavior.
        /// </summary>
		public int Page
		{
			get { return 561; }
		}

        /// <summary>
        /// Executes the operator.
        /// </summary>
        /// <param name="operands">Represents the operator's operands.</param>
        /// <param name="context">Represents the PDF content context.</param>
		public void Execute(PdfBasicContentOperandList operands, IPdfBasicContentContext context)
		{
            // The second operand is passed through uncast because Validate allows either a name or
            // a dictionary.
            context.DP((PdfName)operands[0], operands[1]);
		}

        /// <summary>
        /// Validates the operator.
        /// </summary>
        /// <param name="operands">Represents the operator operands.</param>
        /// <returns>
        /// Represents the result of the operand check for the specified <paramref name="operands"/>.
        /// </returns>
		public PdfInvalidContentOperationInfo Validate(PdfBasicContentOperandList operands)
		{
            // The second entry is a set of flags, so a name or an inline dictionary both pass.
            // Execute must not narrow it to one type.
            return PdfContentOperationInfoHelper.CheckOperands(this,
                operands, PdfBasicObjectType.Name,
                PdfValueTypes.Name | PdfValueTypes.Dictionary);
		}
	}

    /// <summary>
    /// Represents the begin marked content sequence (BMC) operator.
    /// </summary>
    internal sealed class BMC : IPdfContentOperationInfo
    {
        /// <summary>
        /// Gets the operator associated with the operation.
        /// </summary>
		public PdfContentOperator Operator
		{
			get { return PdfContentOperator.BMC; }
		}

        /// <summary>
        /// Gets the operator's content category.
        /// </summary>
        public PdfContentOperatorCategory Category
        {
            get { return PdfContentOperatorCategory.MarkedContent; }
        }

        /// <summary>
        /// Gets the page to determines the operator behavior.
        /// </summary>
		public int Page
		{
			get { return 561; }
		}

        /// <summary>
        /// Executes the operator.
        /// </summary>
        /// <param name="operands">Represents the operator's operands.</param>
        /// <param name="context">Represents the PDF content context.</param>
		public void Execute(PdfBasicContentOperandList operands, IPdfBasicContentContext context)
		{
            // BMC opens a sequence that a later EMC is expected to close. The pairing is tracked
            // by the context, not by this class.
            context.BMC((PdfName)operands[0]);
		}

        /// <summary>
        /// Validates the operator.
        /// </summary>
        /// <param name="operands">Represents the operator operands.</param>
        /// <returns>
        /// Represents the result of the operand check for the specified <paramref name="operands"/>.
        /// </returns>
		public PdfInvalidContentOperationInfo Validate(PdfBasicContentOperandList operands)
		{
            // Only the tag name is expected. Properties belong to BDC.
            return PdfContentOperationInfoHelper.CheckOperands(this,
                operands, PdfBasicObjectType.Name);
		}
	}

    /// <summary>
    /// Represents the begin marked content sequence with properties (BDC) operator.
    /// </summary>
    internal sealed class BDC : IPdfContentOperationInfo
    {
        /// <summary>
        /// Gets the operator associated with the operation.
        /// </summary>
		public PdfContentOperator Operator
		{
			get { return PdfContentOperator.BDC; }
		}

        /// <summary>
        /// Gets the operator's content category.
        /// </summary>
        public PdfContentOperatorCategory Category
        {
            get { return PdfContentOperatorCategory.MarkedContent; }
        }

        /// <summary>
        /// Gets the page to determines the operator behavior.
        /// </summary>
		public int Page
		{
			get { return 561; }
		}

        /// <summary>
        /// Executes the operator.
        /// </summary>
        /// <param name="operands">Represents the operator's operands.</param>
        /// <param name="context">Represents the PDF content context.</param>
		public void Execute(PdfBasicContentOperandList operands, IPdfBasicContentContext context)
		{
            // The properties operand is forwarded as is and may be a name or a dictionary,
            // matching Validate.
            context.BDC((PdfName)operands[0], operands[1]);
		}

        /// <summary>
        /// Validates the operator.
        /// </summary>
        /// <param name="operands">Represents the operator operands.</param>
        /// <returns>
        /// Represents the result of the operand check for the specified <paramref name="operands"/>.
        /// </returns>
		public PdfInvalidContentOperationInfo Validate(PdfBasicContentOperandList operands)
		{
            // The first operand must be a name. The second may be a name or a dictionary.
            return PdfContentOperationInfoHelper.CheckOperands(this, operands,
                PdfBasicObjectType.Name, PdfValueTypes.Name | PdfValueTypes.Dictionary);
		}
	}

    /// <summary>
    /// Represents the end marked content sequence (EMC) operator.
    /// </summary>
    internal sealed class EMC : IPdfContentOperationInfo
    {
        /// <summary>
        /// Gets the operator associated with the operation.
        /// </summary>
		public PdfContentOperator Operator
		{
			get { return PdfContentOperator.EMC; }
		}

        /// <summary>
        /// Gets the operator's content category.
        /// </summary>
        public PdfContentOperatorCategory Category
        {
            get { return PdfContentOperatorCategory.MarkedContent; }
        }

        /// <summary>
        /// Gets the page to determines the operator behavior.
        /// </summary>
		public int Page
		{
			get { return 561; }
		}

        /// <summary>
        /// Executes the operator.
        /// </summary>
        /// <param name="operands">Represents the operator's operands.</param>
        /// <param name="context">Represents the PDF content context.</param>
		public void Execute(PdfBasicContentOperandList operands, IPdfBasicContentContext context)
		{
            // EMC closes the innermost open sequence started by BMC or BDC. That nesting state
            // lives in the context.
            context.EMC();
		}

        /// <summary>
        /// Validates the operator.
        /// </summary>
        /// <param name="operands">Represents the operator operands.</param>
        /// <returns>
        /// Represents the result of the operand check for the specified <paramref name="operands"/>.
        /// </returns>
		public PdfInvalidContentOperationInfo Validate(PdfBasicContentOperandList operands)
		{
			// No operand types are listed, so any operand given to EMC should fail this check.
			return PdfContentOperationInfoHelper.CheckOperands(this,
                operands);
		}
	}

    /// <summary>
    /// Represents the begin compatibility section (BX) operator.
    /// </summary>
    internal sealed class BX : IPdfContentOperationInfo
    {
        /// <summary>
        /// Gets the operator associated with the operation.
        /// </summary>
		public PdfContentOperator Operator
		{
			get { return PdfContentOperator.BX; }
		}

        /// <summary>
        /// Gets the operator's content category.
        /// </summary>
        public PdfContentOperatorCategory Category
        {
            get { return PdfContentOperatorCategory.Compatibility; }
        }

        /// <summary>
        /// Gets the page to determines the operator behavior.
        /// </summary>
		public int Page
		{
			get { return 90; }
		}

        /// <summary>
        /// Executes the operator.
        /// </summary>
        /// <param name="operands">Represents the operator's operands.</param>
        /// <param name="context">Represents the PDF content context.</param>
		public void Execute(PdfBasicContentOperandList operands, IPdfBasicContentContext context)
		{
            // BX opens a compatibility section and takes no operands. Matching it with EX is left
            // to the context.
            context.BX();
		}

        /// <summary>
        /// Validates the operator.
        /// </summary>
        /// <param name="operands">Represents the operator operands.</param>
        /// <returns>
        /// Represents the result of the operand check for the specified <paramref name="operands"/>.
        /// </returns>
		public PdfInvalidContentOperationInfo Validate(PdfBasicContentOperandList operands)
		{
            // No operand types are listed, so BX is valid only with an empty operand list.
            return PdfContentOperationInfoHelper.CheckOperands(this,
                operands);
		}
	}

    /// <summary>
    /// Represents the end compatibility section (EX) operator.
    /// </summary>
    internal sealed class EX : IPdfContentOperationInfo
    {
        /// <summary>
        /// Gets the operator associated with the operation.
        /// </summary>
		public PdfContentOperator Operator
		{
			get { return PdfContentOperator.EX; }
		}

        /// <summary>
        /// Gets the operator's content category.
        /// </summary>
        public PdfContentOperatorCategory Category
        {
            get { return PdfContentOperatorCategory.Compatibility; }
        }

        /// <summary>
        /// Gets the page to determines the operator behavior.
        /// </summary>
		public int Page
		{
			get { return 90; }
		}

        /// <summary>
        /// Executes the operator.
        /// </summary>
        /// <param name="operands">Represents the operator's operands.</param>
        /// <param name="context">Represents the PDF content context.</param>
		public void Execute(PdfBasicContentOperandList operands, IPdfBasicContentContext context)
		{
            // EX closes the section opened by BX.
            context.EX();
		}

        /// <summary>
        /// Validates the operator.
        /// </summary>
        /// <param name="operands">Represents the operator operands.</param>
        /// <returns>
        /// Represents the result of the operand check for the specified <paramref name="operands"/>.
        /// </returns>
		public PdfInvalidContentOperationInfo Validate(PdfBasicContentOperandList operands)
		{
            // No operand types are listed, so EX is valid only with an empty operand list.
            return PdfContentOperationInfoHelper.CheckOperands(this,
                operands);
		}
	}
}
