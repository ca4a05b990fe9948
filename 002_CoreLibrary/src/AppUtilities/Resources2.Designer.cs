using System.CodeDom.Compiler;
using System.ComponentModel;
using System.Diagnostics;
using System.Globalization;
using System.Resources;

namespace AppUtilities
{
  [GeneratedCode("System.Resources.Tools.StronglyTypedResourceBuilder", "15.0.0.0")]
  [DebuggerNonUserCode]
  internal class Resources2
  {
    private static ResourceManager _ResourceManager;
    private static CultureInfo _Culture;

    internal Resources2()
    {
    }

    [EditorBrowsable(EditorBrowsableState.Advanced)]
    internal static ResourceManager Manager
    {
      get
      {
        if (_ResourceManager == null)
          _ResourceManager = new ResourceManager("A.A", typeof(Resources2).Assembly);
        return _ResourceManager;
      }
    }

    [EditorBrowsable(EditorBrowsableState.Advanced)]
    internal static CultureInfo Culture
    {
      get { return _Culture; }
      set { _Culture = value; }
    }
  }
}
