using System;
using System.Web;

namespace MyProject.Models
{
    /// <summary>
    /// Declares user lookups and storage. One checkUserName overload tests a name with a password,
    /// the other tests the name alone.
    /// </summary>
    public interface IUser
    {
        Boolean checkUserName(String name,String passwd);

        int getUserId(String uname);

        Boolean checkUserName(String uname);

        void saveUser(User u);
    }
}
