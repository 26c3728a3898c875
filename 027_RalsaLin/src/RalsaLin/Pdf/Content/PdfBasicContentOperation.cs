/*
 * Pairs a content operator with its operand list and gives the pair value equality, so two
 * operations match when their operators match and their operands are equal position by position.
 * The constructor stores a null or empty operand list as null. As a result an empty list, a null
 * list and a default instance all read as Empty, print as the bare operator and compare and hash
 * alike.
 */
using System;
using System.Diagnostics;

#pragma warning disable IDE0251, CA1034
#pragma warning disable CA1066

namespace RalsaLin.Pdf.Content;

internal struct PdfBasicContentOperation : IEquatable<PdfBasicContentOperation>
{
    [DebuggerBrowsable( DebuggerBrowsableState.Never )]
    private readonly PdfBasicContentOperandList? operands;

    public PdfContentOperator Operator { get; }

    public PdfBasicContentOperation( PdfContentOperator @operator, PdfBasicContentOperandList? operands )
    {
        this.Operator = @operator;
        this.operands = operands is not null && operands.Count > 0 ? operands : null;
    }

    public PdfBasicContentOperandList Operands => this.operands ?? PdfBasicContentOperandList.Empty;

    public override string ToString()
    {
        if( this.operands is null )
            return this.Operator.ToString();

        // Prints in content-stream order: each operand followed by a space, then the operator
        // last, so two operands give "a b Op".
        var builder = StringBuilderCache.Acquire( 16 );
        for( int i = 0, count = this.operands.Count; i < count; i++ )
        {
            builder.Append( this.operands[i] ).Append( ' ' );
        }
        builder.Append( this.Operator );

        return StringBuilderCache.ReleaseAndToString( builder );
    }

    public bool Equals( PdfBasicContentOperation other )
    {
        if( this.Operator != other.Operator )
            return false;

        if( this.operands is null )
            return other.operands is null;

        if( other.operands is null || this.operands.Count != other.operands.Count )
            return false;

        for( int i = 0, count = this.operands.Count; i < count; i++ )
        {
            if( !this.operands[i].Equals( other.operands[i] ) )
                return false;
        }

        return true;
    }

    public override bool Equals( object? obj )
    {
        return obj is PdfBasicContentOperation op && Equals( op );
    }

    /// <summary>
    /// Combines the operator with every operand's hash in order, matching Equals so that equal
    /// operations hash alike.
    /// </summary>
    public override int GetHashCode()
    {
        var hashCode = new HashCode();
        hashCode.Add( this.Operator.GetHashCode() );
        if( this.operands is not null )
        {
            for( int i = 0, count = this.operands.Count; i < count; i++ )
            {
                hashCode.Add( this.operands[i].GetHashCode() );
            }
        }

        return hashCode.ToHashCode();
    }
}
