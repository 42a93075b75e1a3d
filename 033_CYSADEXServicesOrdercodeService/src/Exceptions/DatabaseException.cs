/*
 * Database failure exception; unlike the CysadexBaseException types, it carries no error code.
 */
using System;

namespace CYSADEX.Services.OrdercodeService.Exceptions
{
    public class DatabaseException: Exception
    {
        public DatabaseException() { }
        public DatabaseException(string message) : base(message) { }
    }
}
