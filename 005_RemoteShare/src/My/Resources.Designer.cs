// The project's resources (My.Resources), as the resource designer writes them: the button images.
using System.Drawing;
using System.Globalization;
using System.Resources;

namespace RemoteShare.My.Resources
{
    internal class Resources
    {
        private static ResourceManager resourceMan;

        internal static ResourceManager ResourceManager
        {
            get
            {
                if (resourceMan == null)
                    resourceMan = new ResourceManager("RemoteShare.My.Resources.Resources", typeof(Resources).Assembly);
                return resourceMan;
            }
        }

        internal static CultureInfo Culture { get; set; }

        internal static Bitmap cancelar24x24 => (Bitmap)ResourceManager.GetObject("cancelar24x24", Culture);

        internal static Bitmap novo24x24 => (Bitmap)ResourceManager.GetObject("novo24x24", Culture);

        internal static Bitmap procurar24x24 => (Bitmap)ResourceManager.GetObject("procurar24x24", Culture);

        internal static Bitmap salvar24x24 => (Bitmap)ResourceManager.GetObject("salvar24x24", Culture);
    }
}
