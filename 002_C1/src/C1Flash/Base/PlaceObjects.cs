namespace C1.C1Flash.Base
{
    using System.Text;

    /// <summary>
    /// PlaceObject2: puts a character at a depth, or moves the one there. The matrix, colour
    /// transform and name are written when given; ratio and clip depth when their flags are set.
    /// </summary>
    internal class PlaceObject2 : FlashRecord
    {
        private bool _move;
        private bool _hasRatio;
        private bool _hasCharacter;
        private bool _hasClipDepth;
        private ushort _depth;
        private ushort _characterID;
        private Matrix _matrix;
        private ColorTransform _colorTransform;
        private int _ratio;
        private string _name;
        private int _clipDepth;

        internal PlaceObject2(bool move, bool hasRatio, bool hasCharacter, bool hasClipDepth, ushort depth, ushort characterID, Matrix matrix, ColorTransform colorTransform, int ratio, string name, int clipDepth)
        {
            this._move = move;
            this._hasRatio = hasRatio;
            this._hasCharacter = hasCharacter;
            this._hasClipDepth = hasClipDepth;
            this._depth = depth;
            this._characterID = characterID;
            this._matrix = matrix;
            this._colorTransform = colorTransform;
            this._ratio = ratio;
            this._name = name;
            this._clipDepth = clipDepth;
        }

        internal override int TagCode
        {
            get
            {
                return 26;
            }
        }

        internal override void WriteBody(BitWriter writer)
        {
            writer.WriteBit(false);
            writer.WriteBit(this._hasClipDepth);
            writer.WriteBit(this._name != null);
            writer.WriteBit(this._hasRatio);
            writer.WriteBit(this._colorTransform != null);
            writer.WriteBit(this._matrix != null);
            writer.WriteBit(this._hasCharacter);
            writer.WriteBit(this._move);
            writer.WriteUI16(this._depth);
            if (this._hasCharacter)
            {
                writer.WriteUI16(this._characterID);
            }
            if (this._matrix != null)
            {
                this._matrix.Write(writer);
            }
            if (this._colorTransform != null)
            {
                this._colorTransform.Write(writer);
            }
            if (this._hasRatio)
            {
                writer.WriteUI16(this._ratio);
            }
            if (this._name != null)
            {
                writer.WriteBytes(Encoding.UTF8.GetBytes(this._name));
                writer.WriteUI8(0);
            }
            if (this._hasClipDepth)
            {
                writer.WriteUI16(this._clipDepth);
            }
        }
    }

    /// <summary>
    /// RemoveObject2: takes the character at a depth off the display list. The tag holds the
    /// depth only; the character id is the one the caller placed there.
    /// </summary>
    internal class RemoveObject2 : FlashRecord
    {
        private ushort _depth;

        internal RemoveObject2(ushort characterID, ushort depth)
        {
            this._depth = depth;
        }

        internal override int TagCode
        {
            get
            {
                return 28;
            }
        }

        internal override void WriteBody(BitWriter writer)
        {
            writer.WriteUI16(this._depth);
        }
    }
}
