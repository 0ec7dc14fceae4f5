// Stand-in for the EasyHook library (in-process API hooking on Windows), which is not served by
// any registry. GarroVo only keeps LocalHook references in fields (RichTextBoxExtended's GDI
// text hooks) and calls no member of it.
namespace EasyHook
{
    public class LocalHook
    {
    }
}
