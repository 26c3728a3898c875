using System.Diagnostics;
using System.IO;
using RalsaLin.Document.Validation;

namespace RalsaLin.Vba.Records
{
    /// <summary>
    /// Adds a uint size field after the id. Setting it validates the value, so an unexpected size
    /// fails on read.
    /// </summary>
    internal abstract class BaseIdSizeRecord<T> : BaseIdRecord<T> where T : BaseIdSizeRecord<T>, new()
    {
        private readonly Validator<uint> sizeValidator;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private uint size;

        public virtual uint Size
        {
            get => size;
            set => size = value.Validate(sizeValidator);
        }

        protected BaseIdSizeRecord(Validator<ushort> idValidator, Validator<uint> sizeValidator) : base(idValidator)
        {
            this.sizeValidator = sizeValidator;
        }

        /// <summary>
        /// Id and size are read before the payload, in the same order Write emits them.
        /// </summary>
        public override void Read(BinaryReader reader)
        {
            Id = reader.ReadUInt16();
            Size = reader.ReadUInt32();
            ReadInternal(reader);
        }

        public override void Write(BinaryWriter writer)
        {
            writer.Write(Id);
            writer.Write(Size);
            WriteInternal(writer);
        }
    }
}
