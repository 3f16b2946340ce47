/*
 * Kinds of converter status, and the delegate type used by StatusChanged subscribers.
 */
using System;

namespace ThesUtil.Utils
{
    enum StatusKind {
        Start = 0,
        Progress = 1,
        Idle = 2,
        Complete = 3,
        Error = 4
    }

	delegate void StatusHandler( object sender, StatusEventArgs e );
}
