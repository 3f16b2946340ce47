namespace C1.C1Flash
{
    using C1.C1Flash.Base;

    /// <summary>
    /// One action of a button event, an ACTIONRECORD: the action code and, for codes from 0x80,
    /// the action's data, e.g. 0x07 (stop) with no data, or 0x83 (get URL) with the URL and the
    /// target window as zero-ended strings.
    /// </summary>
    public class FActionRecord
    {
        private byte _actionCode;
        private byte[] _data;

        public FActionRecord(byte actionCode, byte[] data)
        {
            this._actionCode = actionCode;
            this._data = data == null ? new byte[0] : data;
        }

        internal void Write(BitWriter writer)
        {
            writer.WriteUI8(this._actionCode);
            if (this._actionCode >= 0x80)
            {
                writer.WriteUI16(this._data.Length);
                writer.WriteBytes(this._data);
            }
        }
    }
}
