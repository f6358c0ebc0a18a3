/*
 * Declares three enums with no behavior of their own; each member takes the default underlying
 * value, counting from zero in declaration order.
 */
using System.Windows.Forms;
using System.Resources;
namespace FenviVan
{
    public enum DrawFrameStyle
    {
        Raised,
        Sunken,
        Flat,
        None,
    }
    public enum OpenSqlDataReaderMode
    {
        EQ,
        LT,
        LE,
        GT,
        GE,
        ASCALL,
        DESCALL,
    }
    /// <summary>
    /// With default numbering, TOP is 0 and SIZE is 8.
    /// </summary>
    public enum SetViewRecordMode
    {
        TOP,
        PREVLINE,
        PREVPAGE,
        HILITEMID,
        NEXTPAGE,
        NEXTLINE,
        BOTTOM,
        HILITETOP,
        SIZE,
    }
}
