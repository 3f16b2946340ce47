namespace C1.C1Flash.Base
{
    using System.Collections.Generic;

    /// <summary>
    /// Button state transitions as the two condition bytes of a BUTTONCONDACTION hold them:
    /// OverDownToIdle over-down to idle (menu drag out), IdleToOverDown idle to over-down (menu drag over), OutDownToIdle out-down
    /// to idle (release outside), OutDownToOverDown out-down to over-down (drag over), OverDownToOutDown over-down to out-down
    /// (drag out), OverDownToOverUp over-down to over-up (release), OverUpToOverDown over-up to over-down (press), OverUpToIdle over-up
    /// to idle (roll out), IdleToOverUp idle to over-up (roll over).
    /// </summary>
    internal enum ButtonEvent
    {
        OverDownToIdle = 0x0001,
        IdleToOverDown = 0x8000,
        OutDownToIdle = 0x4000,
        OutDownToOverDown = 0x2000,
        OverDownToOutDown = 0x1000,
        OverDownToOverUp = 0x0800,
        OverUpToOverDown = 0x0400,
        OverUpToIdle = 0x0200,
        IdleToOverUp = 0x0100
    }

    /// <summary>
    /// DefineButton2: the characters shown in each state, then the actions run on each event.
    /// </summary>
    internal class ButtonDefinition : FlashCharacter
    {
        private bool _trackAsMenu;
        private List<ButtonRecord> _records = new List<ButtonRecord>();
        private List<ButtonActions> _actions = new List<ButtonActions>();

        internal ButtonDefinition(bool trackAsMenu)
        {
            this._trackAsMenu = trackAsMenu;
        }

        internal override int TagCode
        {
            get
            {
                return 34;
            }
        }

        /// <summary>
        /// Appends a character record.
        /// </summary>
        internal void AddRecord(ButtonRecord record)
        {
            this._records.Add(record);
        }

        /// <summary>
        /// Appends the actions of one event.
        /// </summary>
        internal void AddActions(ButtonActions actions)
        {
            this._actions.Add(actions);
        }

        internal override void WriteBody(BitWriter writer)
        {
            writer.WriteUI16(this.ID);
            writer.WriteUI8(this._trackAsMenu ? 1 : 0);
            BitWriter characters = new BitWriter();
            foreach (ButtonRecord record in this._records)
            {
                record.Write(characters);
            }
            characters.WriteUI8(0);
            byte[] characterData = characters.ToArray();
            // Offsets count from the start of the offset field itself; 0 means none follows.
            writer.WriteUI16(this._actions.Count == 0 ? 0 : characterData.Length + 2);
            writer.WriteBytes(characterData);
            for (int i = 0; i < this._actions.Count; i++)
            {
                byte[] actionData = this._actions[i].ToArray();
                writer.WriteUI16(i == this._actions.Count - 1 ? 0 : actionData.Length + 2);
                writer.WriteBytes(actionData);
            }
        }
    }

    /// <summary>
    /// A BUTTONRECORD of DefineButton2: the states it shows in, the character, its depth,
    /// matrix and colour transform.
    /// </summary>
    internal class ButtonRecord
    {
        private bool _up;
        private bool _over;
        private bool _down;
        private bool _hitTest;
        private ushort _characterID;
        private int _depth;
        private Matrix _matrix;
        private ColorTransform _colorTransform;

        internal ButtonRecord(bool up, bool over, bool down, bool hitTest, ushort characterID, int depth, Matrix matrix, ColorTransform colorTransform)
        {
            this._up = up;
            this._over = over;
            this._down = down;
            this._hitTest = hitTest;
            this._characterID = characterID;
            this._depth = depth;
            this._matrix = matrix;
            this._colorTransform = colorTransform;
        }

        internal void Write(BitWriter writer)
        {
            writer.WriteBits(0, 4);
            writer.WriteBit(this._hitTest);
            writer.WriteBit(this._down);
            writer.WriteBit(this._over);
            writer.WriteBit(this._up);
            writer.WriteUI16(this._characterID);
            writer.WriteUI16(this._depth);
            this._matrix.Write(writer);
            this._colorTransform.Write(writer);
        }
    }

    /// <summary>
    /// A BUTTONCONDACTION without its size field: the event and the actions run on it.
    /// </summary>
    internal class ButtonActions
    {
        private ButtonEvent _condition;
        private List<FActionRecord> _actions = new List<FActionRecord>();

        /// <summary>
        /// Sets the event.
        /// </summary>
        internal void SetCondition(ButtonEvent condition)
        {
            this._condition = condition;
        }

        /// <summary>
        /// Appends an action.
        /// </summary>
        internal void AddAction(FActionRecord action)
        {
            this._actions.Add(action);
        }

        internal byte[] ToArray()
        {
            BitWriter writer = new BitWriter();
            writer.WriteUI8((int) this._condition >> 8);
            writer.WriteUI8((int) this._condition);
            foreach (FActionRecord action in this._actions)
            {
                action.Write(writer);
            }
            writer.WriteUI8(0);
            return writer.ToArray();
        }
    }
}
