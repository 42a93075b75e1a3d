/*
 * Settings for one type of outgoing email: whether to send at all, the sender, the recipients and
 * Bcc, the SMTP host, port, SSL, timeout and credentials, the subject, and HTML header, table,
 * table data and footer pieces for the body. Most of the SMTP fields are nullable, so any code
 * that sends mail must supply its own values when they are unset.
 */
namespace DorsaTor.Models;

internal class EmailSetting
{
    public int Id { get; set; }

    public string? EmailType { get; set; }

    public bool SendEmails { get; set; }

    public string? FromEmails { get; set; }

    public string? Recipients { get; set; }

    public string? Bcc { get; set; }

    public int? Port { get; set; }

    public string? Host { get; set; }

    public bool? EnableSsl { get; set; }

    public int? Timeout { get; set; }

    public bool? UseDefaultCredentials { get; set; }

    public string? SmtpUsername { get; set; }

    public string? SmtpPassword { get; set; }

    public string? FromTitle { get; set; }

    public string? Subject { get; set; }

    public bool? IsBodyHtml { get; set; }

    public string? HtmlHeader { get; set; }

    public string? HtmlTable { get; set; }

    public string? HtmlTableData { get; set; }

    public string? HtmlFooter { get; set; }

    public string? HtmlHeaderText { get; set; }

    public string? RecipientCybetec { get; set; }
}
