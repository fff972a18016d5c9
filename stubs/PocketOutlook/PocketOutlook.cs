// Stand-in for InTheHand.PocketOutlook, only the members JalleDex calls. The device's contact
// store is a plain UTF-8 file named by the environment variable POCKETOUTLOOK_CONTACTS: one contact
// a line, fields separated by ';' in the order FirstName;LastName;CompanyName;MobileTelephoneNumber;HomeAddressCity
// (missing fields are empty). Without the variable or the file there are no contacts.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Windows.Forms;

namespace InTheHand.PocketOutlook
{
    public class OutlookApplication : IDisposable
    {
        public OutlookApplication(Control owner) { }

        public ContactFolder Contacts { get; } = new ContactFolder();

        public void Dispose() { }
    }

    public class ContactFolder
    {
        public OutlookItemCollection Items
        {
            get
            {
                var items = new OutlookItemCollection();
                string file = Environment.GetEnvironmentVariable("POCKETOUTLOOK_CONTACTS");
                if (string.IsNullOrEmpty(file) || !File.Exists(file)) return items;
                foreach (string line in File.ReadAllLines(file).Where(l => l.Trim().Length > 0))
                {
                    string[] f = line.Split(';').Select(s => s.Trim()).Concat(Enumerable.Repeat("", 5)).ToArray();
                    items.Add(new Contact { FirstName = f[0], LastName = f[1], CompanyName = f[2], MobileTelephoneNumber = f[3], HomeAddressCity = f[4] });
                }
                return items;
            }
        }
    }

    public class OutlookItemCollection : List<Contact> { }

    public class Contact : IDisposable
    {
        public string FirstName { get; set; }
        public string LastName { get; set; }
        public string CompanyName { get; set; }
        public string MobileTelephoneNumber { get; set; }
        public string HomeAddressCity { get; set; }

        public void Dispose() { }
    }
}
