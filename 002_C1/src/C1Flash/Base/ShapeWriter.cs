namespace C1.C1Flash.Base
{
    using System.IO;

    /// <summary>
    /// The transform the objects written next are placed with.
    /// </summary>
    internal class WriterContext
    {
        internal Matrix Matrix = new Matrix();
    }

    /// <summary>
    /// Writes SWF tags, each with its RECORDHEADER, to a stream.
    /// </summary>
    internal class ShapeWriter
    {
        internal WriterContext Context = new WriterContext();
        private Stream _stream;

        internal ShapeWriter(Stream stream)
        {
            this._stream = stream;
        }

        /// <summary>
        /// Writes a character definition: a shape, a button or a bitmap.
        /// </summary>
        internal void WriteCharacter(FlashCharacter definition)
        {
            this.WriteFlashRecord(definition);
        }

        internal void WriteFlashRecord(FlashRecord record)
        {
            BitWriter body = new BitWriter();
            record.WriteBody(body);
            byte[] data = body.ToArray();
            BitWriter header = new BitWriter();
            if ((data.Length < 0x3f) && !record.LongHeader)
            {
                header.WriteUI16((record.TagCode << 6) | data.Length);
            }
            else
            {
                header.WriteUI16((record.TagCode << 6) | 0x3f);
                header.WriteUI32(data.Length);
            }
            byte[] headerData = header.ToArray();
            this._stream.Write(headerData, 0, headerData.Length);
            this._stream.Write(data, 0, data.Length);
        }
    }
}
