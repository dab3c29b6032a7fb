namespace LorveVex.My
{
    using Microsoft.VisualBasic.ApplicationServices;
    using Microsoft.VisualBasic.Devices;

    /// <summary>What a Visual Basic project's My namespace gives: the computer and the user.</summary>
    internal static class MyProject
    {
        static readonly Computer computer = new Computer();
        static readonly User user = new User();

        internal static Computer Computer
        {
            get { return computer; }
        }

        internal static User User
        {
            get { return user; }
        }
    }
}
