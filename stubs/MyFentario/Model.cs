// Stand-in for the data types of the vendor's web-shop API (see WebShopApi.cs).
using System;
using System.Collections.Generic;

namespace CYSADEX.MyFentario.API.Model
{
    public class Credentials
    {
        public string Email { get; set; }

        public string Password { get; set; }
    }

    public class SignInResult
    {
        public Guid Id { get; set; }
    }

    public class ResultMessage
    {
        public string Message { get; set; }
    }

    public class CartErrorItem
    {
        public string Path { get; set; }

        public string Name { get; set; }

        public ResultMessage Error { get; set; }
    }

    public class CartResponse
    {
        public string ErrorMessage { get; set; }

        public ResultMessage Structure { get; set; }

        public List<CartErrorItem> ErrorItems { get; } = new List<CartErrorItem>();

        public ResultMessage Price { get; set; }
    }
}
