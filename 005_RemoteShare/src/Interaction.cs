// Mono's Microsoft.VisualBasic.Interaction.GetObject(PathName) hands the moniker to
// Marshal.BindToMoniker, which Mono does not implement (GetObject then reports "Cannot create
// ActiveX component"), so a "winmgmts:" moniker can't reach a class of the program through it.
// The form's Interaction calls resolve here first (same namespace): a winmgmts: moniker goes to the
// WMI stand-in (stubs/Wmi); everything else is handed on to the Visual Basic runtime.
using Microsoft.VisualBasic;

namespace RemoteShare
{
    internal static class Interaction
    {
        public static object GetObject(string PathName = null, string Class = null)
        {
            if (string.IsNullOrEmpty(Class) && PathName != null && PathName.StartsWith("winmgmts:", System.StringComparison.OrdinalIgnoreCase))
                return Wmi.WinMgmts.BindToMoniker(PathName);
            return Microsoft.VisualBasic.Interaction.GetObject(PathName, Class);
        }

        public static MsgBoxResult MsgBox(object Prompt, MsgBoxStyle Buttons = MsgBoxStyle.OkOnly, object Title = null)
        {
            return Microsoft.VisualBasic.Interaction.MsgBox(Prompt, Buttons, Title);
        }

        public static object IIf(bool Expression, object TruePart, object FalsePart)
        {
            return Microsoft.VisualBasic.Interaction.IIf(Expression, TruePart, FalsePart);
        }
    }
}
