/*
 * Every member returns a fixed value without reading its arguments or touching any field: methods
 * returning bool give true, SetSpeedKey gives 0, and CloneLinePtr and CloneLine give null. No
 * shared state is kept and no call depends on another, so these members can be called in any order
 * and any number of times with the same result. The init, allocation, free and close methods
 * therefore all report success.
 */
using System;
using System.Windows.Forms;
using System.Runtime.CompilerServices;




namespace RalsaLin.PDF.TextEngine
{
    /// <summary>
    /// CInit inherits from EditorControlBase, but none of the members shown here read or change
    /// inherited state.
    /// </summary>
    class CInit:EditorControlBase
    {
        /// <summary>
        /// NoInlining keeps the JIT from folding this method into its callers, so each call stays a
        /// real call to this member; every method in the class carries the same attribute.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal bool InitConstruct()
        {
            return true;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal bool InitTerInst()
        {
            return true;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal bool InitWinProp()
        {
            return true;
        }

        /// <summary>
        /// IsEval reports true on every call, with no condition checked.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal bool IsEval()
        {
            return true;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal bool ReInitWinProp(IntPtr hNewWnd)
        {
            return true;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public bool TerSetInitFont(String typeface, int PointSize)
        {
            return true;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public bool TerCommonInit()
        {
            return true;
        }
    
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal bool InitVariables()
        {
            return true;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public bool TerResetInitVariables()
        {
            return true;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal bool ResetInitVariables()
        {
            return true;
        }

    
        /// <summary>
        /// SetSpeedKey ignores idx, cmd and keys; for example, SetSpeedKey(3, 10, Keys.F5) returns
        /// 0, as does any other combination.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal int SetSpeedKey(int idx, int cmd, Keys keys)
        {
            return 0;
        }
    
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal bool AllocWrapBuf(int size)
        {
            return true;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal bool AllocArrayMem()
        {
            return true;
        }


        [MethodImpl(MethodImplOptions.NoInlining)]
        internal bool OverrideStyles()
        {
            return true;
        }
    
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal bool SaveBackground()
        {
            return true;
        }


        [MethodImpl(MethodImplOptions.NoInlining)]
        internal bool EnableVScrollBar(bool enable)
        {
            return true;
        }
    
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal bool EnableHScrollBar(bool enable)
        {
            return true;
        }


        [MethodImpl(MethodImplOptions.NoInlining)]
        internal bool InitTypeface()
        {
            return true;
        }



        /// <summary>
        /// Returns null rather than an array, so a caller that indexes the result without a null
        /// check would throw NullReferenceException.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal RtfPdfConverter.ClsLinePtr[] CloneLinePtr()
        {
            return null;
        }


        /// <summary>
        /// Neither ptr nor LineCount is read, so a null array or a negative count still yields
        /// true.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal bool FreeClonedLinePtr(RtfPdfConverter.ClsLinePtr[] ptr, int LineCount)
        {
            return true;
        }

        /// <summary>
        /// Yields null for every line number, in range or not.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal RtfPdfConverter.ClsLinePtr CloneLine(int line)
        {
            return null;
        }


        [MethodImpl(MethodImplOptions.NoInlining)]
        internal bool InitLine(int line)
        {
            return true;
        }



        [MethodImpl(MethodImplOptions.NoInlining)]
        internal bool FreeLine(int line)
        {
            return true;
        }
    



        [MethodImpl(MethodImplOptions.NoInlining)]
        internal bool AllocLinePtr(int line)
        {
            return true;
        }


        [MethodImpl(MethodImplOptions.NoInlining)]
        internal bool FreeLinePtr(int line)
        {
            return true;
        }




        [MethodImpl(MethodImplOptions.NoInlining)]
        internal bool FreeRtfInfo()
        {
            return true;
        }


    
        /// <summary>
        /// The result is true whether ForcedClose is true or false.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public bool CloseTer(bool ForcedClose)
        {
            return true;
        }



        [MethodImpl(MethodImplOptions.NoInlining)]
        public bool TerClosePrinter()
        {
            return true;
        }

        /// <summary>
        /// Static, so it needs no instance; it returns true for any key, including null, whatever
        /// KeyProvided is.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static bool CheckEval(bool KeyProvided,String key)
        {
            return true;
        }
    
        /// <summary>
        /// The key is not stored anywhere, so later calls see no change, and the result is true for
        /// any input.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static bool TerSetLicenseKey(String key)
        {
            return true;
        }

    }

}
