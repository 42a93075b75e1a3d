/*
 * Pairs a delegate that turns a field's original value into another object with the Type declared
 * for the converted values.
 */
using System;

namespace evrilix.ListLabel23.DataProviders
{
    internal sealed class FieldValueConverter
    {
        public delegate object FieldValueConvertHandler(object originalValue);

        public FieldValueConvertHandler Handler { get; private set; }

        public Type OutputType { get; private set; }

        public FieldValueConverter(FieldValueConvertHandler handler, Type outputType)
        {
            Handler = handler;
            OutputType = outputType;
        }
    }
}
