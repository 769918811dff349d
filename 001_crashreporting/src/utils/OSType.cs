/*
 * Operating system categories that OSInfo can detect; Other covers everything else.
 */
namespace crashreporting.utils
{
  public enum OSType
  {
    Other,
    WinXP,
    WinVista,
    Win7,
    Win8,
    WinServ2003,
    WinServ2003R2,
    WinHomeServer,
    WinServ2008,
    WinServ2008R2,
    WinServ2012,
  }
}
