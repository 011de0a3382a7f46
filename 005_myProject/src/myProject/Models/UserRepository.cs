/*
 * Creates login accounts through WebSecurity.CreateUserAndAccount, which adds the user row and its
 * membership record from only the user's name and password.
 */
using MYproject.Models;
using System.Data.Entity;
using System.Web;
using WebMatrix.WebData;

namespace MYproject.Models
{
    public class UserRepository : IUserRepository
    {
        public void CreateAcc(User user)
        {
            WebSecurity.CreateUserAndAccount(user.UserName, user.Password);
        }
    }

    public interface IUserRepository
    {
        void CreateAcc(User user);
    }
}
