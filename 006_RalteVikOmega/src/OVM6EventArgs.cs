/*
 * Hands one OVM6Information, a first frame with the frame that followed it, to event handlers.
 */
namespace RalteVik.Omega;

public class OVM6EventArgs : EventArgs
{
    public OVM6EventArgs(OVM6Information information)
    {
        Information = information;
    }

    public OVM6Information Information { get; }
}
