/*
 * Works out, once per process in the static constructor, which Windows edition is running, whether
 * it is a server and 64-bit, and its service pack level, using GetVersionEx, GetSystemMetrics and
 * Environment.OSVersion. The results are kept in static properties that Name and VersionString
 * turn into display text. Major and minor version come from Environment.OSVersion, while product
 * type, suite mask and service pack numbers come from the native structure.
 */
using System;
using System.Runtime.InteropServices;
using crashreporting.jetbrains.annotations;

namespace crashreporting.utils
{
  /// Contains utility method to categorize the current OS version
  public static class OSInfo
  {
    private const int SM_SERVERR2 = 89;
    private const byte VER_NT_DOMAIN_CONTROLLER = 0x0000002;
    private const byte VER_NT_SERVER = 0x00000003;
    private const ushort VER_SUITE_WH_SERVER = 0x00008000;

    [DllImport("user32.dll")]
    static extern Int32 GetSystemMetrics(Int32 smIndex);

    [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Auto)]
    class OSVERSIONINFOEX
    {
      public OSVERSIONINFOEX()
      {
        // GetVersionEx reads this size field to tell which structure layout it was given, so it
        // must be set before the call.
        OSVersionInfoSize = Marshal.SizeOf(this);
      }

      [UsedImplicitly] public int  OSVersionInfoSize;
      [UsedImplicitly] public int  MajorVersion;
      [UsedImplicitly] public int  MinorVersion;
      [UsedImplicitly] public int  BuildNumber;
      [UsedImplicitly] public int  PlatformId;
      [UsedImplicitly, MarshalAs(UnmanagedType.ByValTStr, SizeConst = 128)]
      public string CSDVersion;
      [UsedImplicitly] public short  ServicePackMajor;
      [UsedImplicitly] public short  ServicePackMinor;
      [UsedImplicitly] public ushort SuiteMask;
      [UsedImplicitly] public byte   ProductType;
      [UsedImplicitly] public byte   Reserved;
    }

    [DllImport("kernel32.dll", CharSet = CharSet.Auto, SetLastError = true)]
    static extern bool GetVersionEx([In, Out] OSVERSIONINFOEX osVersionInfoEx);

    static OSInfo()
    {
      var osVersionInfo = new OSVERSIONINFOEX();
      GetVersionEx(osVersionInfo);

      IsServerOS = osVersionInfo.ProductType == VER_NT_DOMAIN_CONTROLLER || osVersionInfo.ProductType == VER_NT_SERVER;
      Is64BitOS = Environment.Is64BitOperatingSystem;
      ServicePackMajorVersion = osVersionInfo.ServicePackMajor;
      ServicePackMinorVersion = osVersionInfo.ServicePackMinor;

      // Runs last because DetermineOSType reads IsServerOS and Is64BitOS, which the lines above
      // have already set.
      OSType = DetermineOSType(osVersionInfo);
    }

    private static OSType DetermineOSType(OSVERSIONINFOEX versionInfo)
    {
      // Anything not on the NT platform, and any major/minor pair not matched below, falls through
      // to Other.
      if (Environment.OSVersion.Platform != PlatformID.Win32NT)
        return OSType.Other;

      switch (Environment.OSVersion.Version.Major)
      {
        case 5:
          switch (Environment.OSVersion.Version.Minor)
          {
            case 1:
              return OSType.WinXP;

            // Version 5.2 is shared: a non-server 64-bit system counts as WinXP, server systems
            // are split by the suite mask and the SM_SERVERR2 metric, and a non-server 32-bit
            // system ends as Other.
            case 2:
              if (!IsServerOS && Is64BitOS)
                return OSType.WinXP;
              if (IsServerOS)
              {
                if ((versionInfo.SuiteMask & VER_SUITE_WH_SERVER) != 0)
                  return OSType.WinHomeServer;
                if (GetSystemMetrics(SM_SERVERR2) != 0)
                  return OSType.WinServ2003R2;
                return OSType.WinServ2003;
              }
              break;
          }
          break;

        // For 6.0 to 6.2, ProductType alone picks the desktop or server name; e.g. 6.1 on a domain
        // controller gives WinServ2008R2.
        case 6:
          switch (Environment.OSVersion.Version.Minor)
          {
            case 0:
              if (!IsServerOS)
                return OSType.WinVista;
              return OSType.WinServ2008;

            case 1:
              if (!IsServerOS)
                return OSType.Win7;
              return OSType.WinServ2008R2;

            case 2:
              if (!IsServerOS)
                return OSType.Win8;
              return OSType.WinServ2012;
          }
          break;
      }
      return OSType.Other;
    }

    [PublicAPI]
    public static string Name {
      get
      {
        switch (OSType)
        {
          case OSType.WinXP: return "Windows XP";
          case OSType.WinVista: return "Windows Vista";
          case OSType.Win7: return "Windows 7";
          case OSType.Win8: return "Windows 8";
          case OSType.WinServ2003: return "Windows Server 2003";
          case OSType.WinServ2003R2: return "Windows Server 2003 R2";
          case OSType.WinHomeServer: return "Windows Home Server";
          case OSType.WinServ2008: return "Windows Server 2008";
          case OSType.WinServ2008R2: return "Windows Server 2008 R2";
          case OSType.WinServ2012: return "Windows Server 2012";
          // Only OSType.Other reaches here, giving "Other".
          default: return OSType.ToString();
        }
      }
    }

    /// Gets the OSType value that represents the OS type of the current operating system.
    [PublicAPI]
    public static OSType OSType { get; private set; }
    [PublicAPI]
    public static bool Is64BitOS { get; private set; }
    [PublicAPI]
    public static bool IsServerOS { get; private set; }
    [PublicAPI]
    public static int ServicePackMajorVersion { get; private set; }
    [PublicAPI]
    public static int ServicePackMinorVersion { get; private set; }

    /// a string that identifies the current OS and includes Service Pack information if available
    [PublicAPI]
    public static string VersionString
    {
      get
      {
        // Unrecognised systems fall back to the runtime's own version string plus bitness, e.g.
        // "... (64 bit)".
        if (OSType == OSType.Other)
          return String.Format("{0} ({1} bit)", Environment.OSVersion.VersionString, Environment.Is64BitOperatingSystem ? 64 : 32);

        var sb = new System.Text.StringBuilder();
        sb.Append(Name);
        if (Is64BitOS)
          sb.Append(" x64");
        // Service pack is appended only when its major number is non-zero; e.g. Win7, 64-bit, SP
        // 1.0 gives "Windows 7 x64 SP1", while SP 2.1 would end in " SP2.1".
        if (ServicePackMajorVersion != 0)
        {
          sb.Append(" SP").Append(ServicePackMajorVersion);
          if (ServicePackMinorVersion != 0)
            sb.Append('.').Append(ServicePackMinorVersion);
        }
        return sb.ToString();
      }
    }
  }
}
