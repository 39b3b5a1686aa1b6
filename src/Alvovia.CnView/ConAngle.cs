/*
 * Lists four right-angle rotations; each value is minus the angle divided by ninety.
 */
namespace Alvovia.CnView
{
    public enum ConAngle
    {
        Angle0 = 0,
        Angle90 = -1,
        Angle180 = -2,
        Angle270 = -3,
    }
}
