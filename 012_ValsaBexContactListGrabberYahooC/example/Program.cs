/*
 * Sets eight string properties of a YahooUser, then prints each public property found by
 * reflection, with its name and colon left-aligned in 18 characters, followed by its value.
 */
using System;
using System.Reflection;
using ValsaBex.ContactListGrabber.YahooContactListGrabber;

// Fills a YahooUser and prints its fields.
class Program
{
    static void Main()
    {
        YahooUser user = new YahooUser();
        user.First = "Sara";
        user.Last = "Ahmadi";
        user.Nickname = "sara";
        user.Email = "sara@mail.example";
        user.Mobile = "0912 000 0000";
        user.Company = "Example Co.";
        user.HomeCity = "Tehran";
        user.Birthday = "1990/05/01";
        foreach (PropertyInfo property in typeof(YahooUser).GetProperties())
            Console.WriteLine("{0,-18} {1}", property.Name + ":", property.GetValue(user, null));
    }
}
