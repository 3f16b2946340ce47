/*
 * Builds a Flash button from four state shapes and groups its action records by mouse event.
 * AddAction maps the public event to a ButtonEvent and appends the record to that event's group,
 * creating the group on first use. On the first write to a movie, WriteDefinition writes each
 * state shape, then a button definition holding one record per shape and every action group. It
 * then places the button on the timeline.
 */
namespace C1.C1Flash
{
    using C1.C1Flash.Base;
    using System.Collections;

    public class FButton : FObject
    {
        /// <summary>
        /// Order matters: each index from 0 to 3 is compared with ButtonState to choose the Up,
        /// Over, Down or HitTest flag.
        /// </summary>
        internal ArrayList Shapes = new ArrayList();
        /// <summary>
        /// There is one ButtonActions per ButtonEvent key, so repeated AddAction calls for the same
        /// event accumulate in one group.
        /// </summary>
        private Hashtable actionTable = new Hashtable();

        public FButton(FShape shapeUp, FShape shapeOver, FShape shapeDown, FShape shapeHit)
        {
            this.Shapes.Add(shapeUp);
            this.Shapes.Add(shapeOver);
            this.Shapes.Add(shapeDown);
            this.Shapes.Add(shapeHit);
        }

        public void AddAction(FButtonEvent ev, FActionRecord record)
        {
            ButtonEvent buttonEvent = this.ToButtonEvent(ev);
            ButtonActions actions = this.GetActions(buttonEvent);
            actions.AddAction(record);
        }

        internal override void WriteDefinition(ShapeWriter writer, C1FlashMovie movie)
        {
            if (!base.IsDefinedInMovie(movie))
            {
                // The shapes are written first so that each one has an ID by the time its button
                // record below refers to it.
                foreach (FShape shape in this.Shapes)
                {
                    shape.IsEmbedded = true;
                    shape.WriteDefinition(writer, movie);
                }
                ButtonDefinition definition = new ButtonDefinition(false);
                base.SetID(definition.ID);
                for (int i = 0; i < this.Shapes.Count; i++)
                {
                    FShape shape2 = (FShape) this.Shapes[i];
                    Matrix matrix = new Matrix();
                    ColorTransform transform = new ColorTransform(false, false, 0, 0, 0, 0, 0, 0, 0, 0);
                    // Each record sets exactly one state flag, the one whose ButtonState value
                    // equals the shape's position in Shapes.
                    ButtonRecord buttonRecord = new ButtonRecord(i == (int) ButtonState.Up, i == (int) ButtonState.Over, i == (int) ButtonState.Down, i == (int) ButtonState.HitTest, shape2.ID, 1, matrix, transform);
                    definition.AddRecord(buttonRecord);
                }
                // Hashtable enumeration order is unspecified, so the groups need not follow the
                // order in which events were first used.
                foreach (ButtonActions actions in this.actionTable.Values)
                {
                    definition.AddActions(actions);
                }
                writer.WriteCharacter(definition);
                base._defineWritten = true;
            }
            // The button has no embedded check, so it is placed on every call.
            base.PlaceOnTimeline(writer, movie);
        }

        private ButtonActions GetActions(ButtonEvent buttonEvent)
        {
            ButtonActions actions = (ButtonActions) this.actionTable[buttonEvent];
            if (actions == null)
            {
                actions = new ButtonActions();
                actions.SetCondition(buttonEvent);
                this.actionTable.Add(buttonEvent, actions);
            }
            return actions;
        }

        private ButtonEvent ToButtonEvent(FButtonEvent ev)
        {
            switch (ev)
            {
                case FButtonEvent.MENU_DRAG_OUT:
                    return ButtonEvent.OverDownToIdle;

                case FButtonEvent.MENU_DRAG_OVER:
                    return ButtonEvent.IdleToOverDown;

                case FButtonEvent.PUSH_RELEASE_OUTSIDE:
                    return ButtonEvent.OutDownToIdle;

                case FButtonEvent.PUSH_DRAG_OVER:
                    return ButtonEvent.OutDownToOverDown;

                case FButtonEvent.PUSH_DRAG_OUT:
                    return ButtonEvent.OverDownToOutDown;

                case FButtonEvent.RELEASE:
                    return ButtonEvent.OverDownToOverUp;

                case FButtonEvent.PRESS:
                    return ButtonEvent.OverUpToOverDown;

                case FButtonEvent.ROLL_OUT:
                    return ButtonEvent.OverUpToIdle;

                case FButtonEvent.ROLL_OVER:
                    return ButtonEvent.IdleToOverUp;
            }
            // Any event not listed maps to the same condition as RELEASE.
            return ButtonEvent.OverDownToOverUp;
        }

        private enum ButtonState
        {
            Up = 0,
            Over = 1,
            Down = 2,
            HitTest = 3
        }
    }
}
