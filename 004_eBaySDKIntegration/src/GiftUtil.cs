/*
 * Packs gift settings into one int and unpacks them. The low 16 bits hold the gift icon value, and
 * bits 16 to 18 hold the express shipping, ship-to-recipient and wrap flags. FromInt and ToInt
 * read or write those flags only when the icon value is nonzero.
 */
using eBay.SDK.Model.Item;

namespace eBay.SDK.Integration
{
    class GiftUtil
    {
        enum GiftIconMask : int
        {
            GiftIcon = 0x1,
            GiftExpressShipping = 0x10000,
            GiftShipToRecipient = 0x20000,
            GiftWrap = 0x40000
        }

        /// <summary>
        /// Returns true only when every bit set in mask is also set in i.
        /// </summary>
        static bool TestBit(int i, int mask)
        {
            return (i & mask) == mask;
        }

        public static IGiftSettings FromInt(int gift)
        {
            IGiftSettings igs = new GiftSettings();
            // For example, 0x50003 gives icon 3 and sets express shipping (0x10000) and wrap
            // (0x40000).
            igs.GiftIcon = gift & 0xFFFF;
            if (igs.GiftIcon != 0)
            {
                igs.GiftExpressShipping = TestBit(gift, (int)GiftIconMask.GiftExpressShipping);
                igs.GiftShipToRecipient = TestBit(gift, (int)GiftIconMask.GiftShipToRecipient);
                igs.GiftWrap = TestBit(gift, (int)GiftIconMask.GiftWrap);
            }

            return igs;
        }

        public static int ToInt(IGiftSettings igs)
        {
            int gift = 0;
            if (igs.GiftIcon != 0)
            {
                // Masking truncates icon values above 0xFFFF so they cannot spill into the flag
                // bits.
                gift |= igs.GiftIcon & 0xFFFF;
                if (igs.GiftExpressShipping)
                {
                    gift |= ((int)GiftIconMask.GiftExpressShipping);
                }
                if (igs.GiftShipToRecipient)
                {
                    gift |= ((int)GiftIconMask.GiftShipToRecipient);
                }
                if (igs.GiftWrap)
                {
                    gift |= ((int)GiftIconMask.GiftWrap);
                }
            }

            return gift;
        }
    }
}
