namespace C1.C1Flash
{
    /// <summary>
    /// The mouse events a button's actions run on.
    /// </summary>
    public enum FButtonEvent
    {
        MENU_DRAG_OUT,
        MENU_DRAG_OVER,
        PUSH_RELEASE_OUTSIDE,
        PUSH_DRAG_OVER,
        PUSH_DRAG_OUT,
        RELEASE,
        PRESS,
        ROLL_OUT,
        ROLL_OVER
    }
}
