namespace IpPbxOutlookAddin
{
    /// <summary>The resolved person's details that a fax carries.</summary>
    public class UserData
    {
        public string Company { get; private set; }
        public string Address { get; private set; }
        public string Department { get; private set; }
        public string Name { get; private set; }
        public string Email { get; private set; }
        public string Phone { get; private set; }

        public void Set(string company, string address, string department, string name, string email, string phone)
        {
            Company = company;
            Address = address;
            Department = department;
            Name = name;
            Email = email;
            Phone = phone;
        }
    }
}
