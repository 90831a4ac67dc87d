namespace ralrero.data.Enums
{
    /// <summary>
    /// Specifies alle valid options for contact
    /// </summary>
    public enum PeopleContactType
    {
        /// <summary>
        /// Contacts with phone number
        /// </summary>
        ContactsWithPhoneNumber = 1,
        /// <summary>
        /// Contacts with email address
        /// </summary>
        ContactsWithEmailAddress = 2,
        /// <summary>
        /// All contacts
        /// </summary>
        AllContacts = 3
    }
}
