// Stand-in for List & Label 23 (evrilix.ListLabel23): the engine's exceptions.
using System;

namespace evrilix.ListLabel23
{
    /// <summary>Base of every error the engine reports.</summary>
    [Serializable]
    public class ListLabelException : Exception
    {
        public ListLabelException() { }
        public ListLabelException(string message) : base(message) { }
        public ListLabelException(string message, Exception innerException) : base(message, innerException) { }
    }

    /// <summary>The user cancelled a job.</summary>
    [Serializable]
    public class LL_User_Aborted_Exception : ListLabelException
    {
        public LL_User_Aborted_Exception() : base("The print job was aborted by the user.") { }
        public LL_User_Aborted_Exception(string message) : base(message) { }
    }

    /// <summary>A job could not write its output.</summary>
    [Serializable]
    public class LL_Exporting_Exception : ListLabelException
    {
        public LL_Exporting_Exception(string message) : base(message) { }
        public LL_Exporting_Exception(string message, Exception innerException) : base(message, innerException) { }
    }

    /// <summary>A call that is not valid in the object's state.</summary>
    [Serializable]
    public class LL_InvalidOperation_Exception : ListLabelException
    {
        public LL_InvalidOperation_Exception(string message) : base(message) { }
    }

    /// <summary>A data source whose structure the engine cannot use.</summary>
    [Serializable]
    public class LL_BadDatabaseStructure_Exception : ListLabelException
    {
        public LL_BadDatabaseStructure_Exception(string message) : base(message) { }
    }
}
