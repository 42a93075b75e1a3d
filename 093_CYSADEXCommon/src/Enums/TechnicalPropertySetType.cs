using System;
using System.Runtime.Serialization;

namespace CYSADEX.Common.Enums
{
    /// <summary>
    /// TechnicalPropertySetTypem
    /// Defines Value is a property set possible filter string beginn
    /// 1 - Standard: General
    /// 2 - TechnicalPropertySetAcousticOctave: 1,2,3,4,8 (Octaves)
    /// 3 - TechnicalPropertySetAcousticResult: NR, NC,C,DLA,EX,NCA
    /// </summary>
    [Serializable]
    [DataContract]
    public enum TechnicalPropertySetType
    {
        /// <summary>
        /// None is 0, so an unset value reads as None and not as Standard.
        /// </summary>
        None=0,
        Standard=1,
        AcousticOctave=2,
        AcousticResult=3       
    }
}
