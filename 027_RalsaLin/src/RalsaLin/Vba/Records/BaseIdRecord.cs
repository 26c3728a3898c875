using System.Diagnostics;
using System.IO;
using RalsaLin.Document.Validation;

namespace RalsaLin.Vba.Records
{
    /// <summary>
    /// Base for records that start with a ushort id. Setting Id validates it, so a wrong id fails.
    /// </summary>
    internal abstract class BaseIdRecord<T> : BaseVbaObject<T> where T : BaseIdRecord<T>, new()
    {
        private readonly Validator<ushort> idValidator;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private ushort id;

        public virtual ushort Id
        {
            get => id;
            set => id = value.Validate(idValidator);
        }

        protected BaseIdRecord(Validator<ushort> idValidator)
        {
            this.idValidator = idValidator;
        }

        /// <summary>
        /// Peeks at the id without consuming it. If the id does not match, nothing is read and null
        /// is returned.
        /// </summary>
        public static T CreateOptional(BinaryReader reader)
        {
            var item = new T();
            if (item.idValidator.Check(reader.PeekUInt16()))
            {
                item.Read(reader);
                return item;
            }
            return default(T);
        }

        public override void Read(BinaryReader reader)
        {
            Id = reader.ReadUInt16();
            ReadInternal(reader);
        }

        public override void Write(BinaryWriter writer)
        {
            writer.Write(Id);
            WriteInternal(writer);
        }

        protected virtual void ReadInternal(BinaryReader reader)
        {
        }

        protected virtual void WriteInternal(BinaryWriter writer)
        {
        }
    }
}
