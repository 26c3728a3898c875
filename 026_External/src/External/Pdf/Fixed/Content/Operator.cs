/*
 * Represents a named operator with a list of untyped operands. It reads operands by index as a
 * number, an integer, a string, a string that may be null, or a number array, and
 * GetNumberOperands returns a number array without taking an index.
 */
namespace External.Pdf.Fixed.Content
{
    using System.Collections;
    using System.Collections.Generic;

    #region Operator
    internal sealed class Operator
    {
        static Operator()
        {
            kZ5SQN9RGg1AGFIbgP.d0qD5r1OnnYvQGmNVw.FgGGydmTP();
            fJs8l3DpXtivckXTqR.TgQgN68JaUHZKveHwD.MLx4Q2xYLgvWr();
        }

        private string name;
        private IList<object> operands;

    #region Properties
        public string Name
        {
            get { return default(string); }
            set { }
        }

        /// <summary>
        /// The setter is private, so outside code cannot replace the list, though it can still work
        /// with the list object it receives.
        /// </summary>
        public IList<object> Operands
        {
            get { return default(IList<object>); }
            private set { }
        }
    #endregion

    #region Constructors
        /// <summary>
        /// Only the name is stored here; the constructor does not set the operands field.
        /// </summary>
        public Operator(string name)
        {
            this.name = name;
        }
    #endregion

    #region Public Methods
        public double GetNumberOperand(int index)
        {
            return default(double);
        }

        public int GetIntegerOperand(int index)
        {
            return default(int);
        }

        public string GetStringOperand(int index)
        {
            return default(string);
        }

        public string GetStringOrNullOperand(int index)
        {
            return default(string);
        }

        public double[] GetNumberArrayOperand(int index)
        {
            return default(double[]);
        }

        public double[] GetNumberOperands()
        {
            return default(double[]);
        }
    #endregion

    #region Overriden Methods
        public override string ToString()
        {
            return default(string);
        }
    #endregion
    }
    #endregion
}
