/*
 * Maps a host signature value to a resource string: ms1_crc for GarroVo1, ms2_crc for GarroVo2,
 * and an empty string for any other value, including undefined integers cast to the enum.
 */
using Microsoft.VisualBasic;
using msplugin.My.Resources;

namespace msplugin
{
    public class HostInfo
    {
        public enum HostAssemblySignature : int
        {
            GarroVo1 = 1,
            GarroVo2 = 2
        }

        public static string ExeSignature(HostAssemblySignature eAssembly)
        {
            switch (eAssembly)
            {
                case HostAssemblySignature.GarroVo1:
                    return Resources.ms1_crc;
                case HostAssemblySignature.GarroVo2:
                    return Resources.ms2_crc;
                default:
                    return string.Empty;
            }
        }
    }
}
