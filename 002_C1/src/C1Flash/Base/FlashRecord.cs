namespace C1.C1Flash.Base
{
    /// <summary>
    /// One SWF tag: its code and the bytes that follow its RECORDHEADER.
    /// </summary>
    internal abstract class FlashRecord
    {
        internal abstract int TagCode { get; }

        /// <summary>
        /// Bitmap tags take the long header form whatever their length.
        /// </summary>
        internal virtual bool LongHeader
        {
            get
            {
                return false;
            }
        }

        internal abstract void WriteBody(BitWriter writer);
    }

    /// <summary>
    /// A tag that defines a character. Each one takes the next character id when it is made;
    /// ids run from 1 to 65534, since 65535 stands for "no bitmap" in a bitmap fill.
    /// </summary>
    internal abstract class FlashCharacter : FlashRecord
    {
        private static int _lastID;
        private static readonly object _idLock = new object();
        internal ushort ID;

        protected FlashCharacter()
        {
            lock (_idLock)
            {
                _lastID = (_lastID % 65534) + 1;
                this.ID = (ushort) _lastID;
            }
        }
    }
}
