using System;

namespace crashreporting.jetbrains.annotations
{
  [Flags]
  public enum ImplicitUseKindFlags
  {
    /// <summary>
    /// The value works out to 1 | 2 | 4 = 7.
    /// </summary>
    Default = Access | Assign | InstantiatedWithFixedConstructorSignature,
    Access = 1,
    Assign = 2,
    InstantiatedWithFixedConstructorSignature = 4,
    InstantiatedNoFixedConstructorSignature = 8,
  }

  [Flags]
  public enum ImplicitUseTargetFlags
  {
    Default = Itself,
    Itself = 1,
    Members = 2,
    /// <summary>
    /// Equals 3: the type itself and its members.
    /// </summary>
    WithMembers = Itself | Members
  }
}
