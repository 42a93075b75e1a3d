/*
 * Enum with explicit values 3 and 4. No member is 0, so default(WizardType) matches no named
 * member.
 */
using System.Runtime.Serialization;

namespace CYSADEX.Services.DataContracts
{
    public enum WizardType
    {
        [EnumMember(Value = "fireprotection")]
        FIRE_PROTECTION = 3,
        [EnumMember(Value = "roomcontrol")]
        ROOM_CONTROL = 4
    }
}
