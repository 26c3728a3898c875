/*
 * Pairs a content-stream operator with its operand list as an immutable value with value equality.
 * The constructor stores null for a missing or empty list. Because of that, Operands falls back to
 * the shared empty list, and Equals, GetHashCode and ToString each need only a single null check.
 * Equality and hashing both walk the operator and then the operands in order, so equal operations
 * hash alike. ToString writes each operand followed by a space, then the operator.
 */
using System.Diagnostics.CodeAnalysis;
using System.Diagnostics;
using System;
using System.Text;
#nullable enable

namespace RalsaLin.Office.Pdf.Content;

internal readonly struct PdfBasicContentOperation : IEquatable<PdfBasicContentOperation> {
    public PdfContentOperator Operator { get; }
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private readonly PdfBasicContentOperandList? operands;

    public PdfBasicContentOperation(PdfContentOperator @operator, PdfBasicContentOperandList? operands) {
        this.Operator = @operator;
        // Normalizing empty to null makes an operation built with Empty equal to one built with
        // null, and gives both the same hash.
        this.operands = operands is not null && operands.Count > 0 ? operands : null;
    }

    public PdfBasicContentOperandList Operands => this.operands ?? PdfBasicContentOperandList.Empty;

    public override string ToString() {
        if (this.operands is null) {
            return this.Operator.ToString();
        }
        StringBuilder sb = StringBuilderCache.Acquire();
        for (int i = 0, count = this.operands.Count; i < count; i++) {
            sb.Append(this.operands[i]).Append(' ');
        }
        sb.Append(this.Operator);
        return StringBuilderCache.ReleaseAndToString(sb);
    }

    public bool Equals(PdfBasicContentOperation other) {
        if (this.Operator != other.Operator) {
            return false;
        }
        // Lists are compared by count first, then element by element with PdfBasicObject.Equals. A
        // null list matches only another null list.
        if (this.operands is not null) {
            if (other.operands is null || this.operands.Count != other.operands.Count) {
                return false;
            }
            for (int i = 0, count = this.operands.Count; i < count; i++) {
                if (!this.operands[i].Equals(other.operands[i])) {
                    return false;
                }
            }
            return true;
        }
        return other.operands is null;
    }

    public override bool Equals([NotNullWhen(true)] object? obj)
        => obj is PdfBasicContentOperation other && this.Equals(other);

    public override int GetHashCode() {
        var code = new HashCode();
        // Operands are added in order, so the same values in a different order generally hash
        // differently.
        code.Add(this.Operator.GetHashCode());
        if (this.operands is not null) {
            for (int i = 0, count = this.operands.Count; i < count; i++) {
                code.Add(this.operands[i].GetHashCode());
            }
        }
        return code.ToHashCode();
    }
}
