/*
 * A content-stream operator: its name and its operands as converted plain values, with typed
 * getters that convert one operand by index through PdfContentConvert.
 */
using System.Collections.Generic;
using System.Linq;

namespace External.Fixed.Pdf.Content {
    sealed class Operator {

        public string Name { get; set; }

        public IList<object> Operands { get; private set; }

        public Operator(string name) {
            Name = name;
            Operands = new List<object>();
        }

        public double GetNumberOperand(int index) {
            return PdfContentConvert.ToNumber(Operands[index]);
        }

        public int GetIntegerOperand(int index) {
            return PdfContentConvert.ToInteger(Operands[index]);
        }

        public string GetStringOperand(int index) {
            return PdfContentConvert.ToString(Operands[index]);
        }

        /// <summary>
        /// Returns null when the operand is not a string, instead of failing the cast that
        /// GetStringOperand would do.
        /// </summary>
        public string GetStringOrNullOperand(int index) {
            return Operands[index] is string ? GetStringOperand(index) : null;
        }

        public double[] GetNumberArrayOperand(int index) {
            return PdfContentConvert.ToNumberArray(Operands[index]);
        }

        /// <summary>
        /// Collects only the leading int or double operands and stops at the first other one, so
        /// operands [0.5, 1, "P0"] give {0.5, 1} and leave the trailing name to the caller.
        /// </summary>
        public double[] GetNumberOperands() {
            List<double> operands = new List<double>();
            for (int c = 0; c < Operands.Count; c++) {
                object operand = Operands[c];
                if (operand is int || operand is double) operands.Add(GetNumberOperand(c));
                else break;
            }
            return operands.ToArray();
        }

        public override string ToString() {
            return Name;
        }
    }
}
