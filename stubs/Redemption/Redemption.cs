// Stand-in for the Redemption library (Redemption), an add-on of the Outlook host program, which
// cannot be had here. SafeMailItem wraps an item of the Outlook stand-in: it imports a file into the
// item's HTML body and saves the item in its folder.
using System.Collections.Generic;
using System.IO;
using System.Runtime.CompilerServices;
using Microsoft.Office.Interop.Outlook;

namespace Redemption
{
    public class MAPIUtils
    {
        // The stand-in holds no MAPI session to release.
        public void Cleanup()
        {
        }
    }

    public class SafeMailItem
    {
        readonly Dictionary<int, object> fields = new Dictionary<int, object>();

        public MailItem Item { get; set; }

        public string EntryID => Item.EntryID;

        // MAPI properties by tag; the stand-in's items keep only their named properties, so these
        // stay with the wrapper.
        [IndexerName("Fields")]
        public object this[int propertyTag]
        {
            get { return fields.TryGetValue(propertyTag, out object value) ? value : null; }
            set { fields[propertyTag] = value; }
        }

        // Reads the file at path into the item's HTML body.
        public void Import(string path, int type)
        {
            Item.HTMLBody = File.ReadAllText(path);
        }

        public void Save()
        {
            Item.Save();
        }
    }
}
