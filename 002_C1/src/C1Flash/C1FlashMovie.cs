namespace C1.C1Flash
{
    using System.Collections;

    /// <summary>
    /// The movie the objects are placed in: the record being written and the objects now on its
    /// timeline, keyed by character id.
    /// </summary>
    public class C1FlashMovie
    {
        /// <summary>
        /// Id of the record being written; definitions written for another record count as not
        /// written (see FObject.IsDefinedInMovie).
        /// </summary>
        internal int CurSvrmRecordID;

        internal Hashtable _placeObjects = new Hashtable();
    }
}
