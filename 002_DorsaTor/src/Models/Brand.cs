/*
 * Brand record holding a name, a logo link and contact details; every field except the key is
 * optional text.
 */
namespace DorsaTor.Models;

internal class Brand
{
    public int Pk { get; set; }

    public string? Name { get; set; }

    public string? LogoLink { get; set; }

    public string? Country { get; set; }

    public string? City { get; set; }

    public string? Company { get; set; }

    public string? Address { get; set; }

    public string? WebSite { get; set; }

    public string? Telephone { get; set; }
}
