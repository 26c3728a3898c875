/*
 * Base for VBA records that read and write their own binary form; Create builds a blank T and
 * fills it through its Read override.
 */
using System.IO;
using BinaryWriter=System.IO.BinaryWriter;

namespace RalsaLin.Vba {
    abstract class BaseVbaObject {
        public abstract void Read(BinaryReader reader);
        public abstract void Write(BinaryWriter writer);
    }
    abstract class BaseVbaObject<T> : BaseVbaObject where T : BaseVbaObject<T>, new() {
        public static T Create(BinaryReader reader) {
            T result=new T();
            result.Read(reader);
            return result;
        }
    }
}
