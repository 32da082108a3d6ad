Namespace Mailchimp.Net.Models
End Namespace
