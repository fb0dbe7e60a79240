// Stand-in for OpenNETCF.Drawing: only the alignment value that the forms set on ButtonEx.
namespace OpenNETCF.Drawing
{
    public enum ContentAlignment
    {
        MiddleCenter
    }
}
