using System;
using System.Runtime.Serialization;

namespace CYSADEX.Common.Enums
{
    /// <summary>
    /// The numbers are explicit because serialized data stores them. Do not renumber existing
    /// members.
    /// </summary>
    [Serializable]
    [DataContract]
    public enum TechnicalPropertyMode
    {
        None = 0,       
        Internal = 1,   // Internal calculated parameters are non editable evn for the writer
        Input = 2,       //legacy - was depricated
        Output = 3,      //this is for non editable Parameters for the user which come from an external source
        InputFilter = 4,   //Search mask iteam               
        Output2OC = 5,      // an output whose value the product writes into the order code's additional info
        // names the property lists use: the set kinds, and how a property view edits its value
        Key = Input,
        Filter = InputFilter,
        Write = Input,
        WriteNumeric = InputFilter,
        WriteBlocked = Internal,
        Read = Output,
        Debug = Input,
        Value = Input,
        InAndOut = Input,
        HardwareTypeAbs = InputFilter,
        Impulse = Input,
        Selection = Output,
        // names the service helpers use: ranges and limits are entered, computed values internal
        MAX = Input,
        RANGE = InputFilter,
        CustomInput = Input,
        STATIC = Output,
        NaN = None,
        Computed = Internal,
        CalculatedExit = Internal,
        CalculatedWidth = Internal
    }
}
