using System;

namespace WebBrowserLibrary.Interfaces
{
    /// <summary>
    /// Extends IDisposable; dispose instances once zone patching is no longer needed.
    /// </summary>
    public interface IZonesPatcher : IDisposable
    {
        void PatchZonesForCors();
    }
}
