/*
 * Numeric error codes for the ordercode service, travelling as CysadexBaseException.ErrorCode
 * values. They run contiguously from 1000 to 1020 with no gaps or repeats, so the next free value
 * is 1021.
 */
namespace CYSADEX.Services.OrdercodeService.Exceptions
{
    public static class OCServiceErrorCodes
    {
        //Technical database and internal errors
        public const int GENERATING_ATTRIBUTE_LIST_FAILED = 1000;
        /// <summary>
        /// 1001 to 1016 each name a specific operation or lookup that failed.
        /// </summary>
        public const int NO_PRICE_AVAILABLE = 1001;
        public const int ACCESSORY_NOT_FOUND = 1002;

        public const int GET_SUPPORTED_LANGUAGES_FAILED = 1003;
        public const int GET_SUPPORTED_COUNTRIES_FAILED = 1004;
        public const int GET_SUPPORTED_SERIES_FAILED = 1005;

        public const int GET_ORDERCODE_STATES_FAILED = 1006;
        public const int GET_ORDERCODE_FAILED = 1007;

        public const int GET_PRODUCT_FAILED = 1008;
        /// <summary>
        /// Also the fallback code when OrdercodeServiceException is built from an empty
        /// ErrorDescription array.
        /// </summary>
        public const int GET_PRODUCT_STATES_FAILED = 1009;

        public const int GET_PRODUCT_SPECIFICATION_FAILED = 1010;

        public const int ORDERCODE_RECONSTRUCTION_FAILED = 1011;

        public const int ORDERCODE_PART_OPTION_NOT_FOUND = 1012;

        public const int SET_ORDERCODE_PART_OPTION_KEY_FAILED = 1013;

        public const int SET_ORDERCODE_DYNAMIC_SIGNATURE_FAILED = 1014;

        public const int ORDERCODE_STATES_VALIDATION_FAILED = 1015;

        /// <summary>
        /// Raised for a request that carries no data.
        /// </summary>
        public const int EMPTY_REQUEST = 1016;

        //General service error (unhandled exception)
        public const int UNKNOWN_ERROR = 1017;

        /// <summary>
        /// Separate from DatabaseException, which has no code of its own.
        /// </summary>
        public const int DATABASE_ERROR = 1018;

        /// <summary>
        /// Default code of every MarketAreaException constructor.
        /// </summary>
        public const int PRODUCT_COUNTRY_NOT_FOUND = 1019;

        public const int GET_TECHNICAL_PROPERTIES_FAILED = 1020;
    }
}
