using System;
using System.Collections.Generic;
using System.Web;

namespace MyProject.Models
{
    /// <summary>
    /// Declares the data operations on ads and admins that the controllers depend on. AdRepositry
    /// implements it, and the container binds it to this interface.
    /// </summary>
    public interface IAd
    {
        List<Ad> getAllAds();
        List<Ad> getAdsOfAUser (int id);
        void saveAd(Ad a);
        int getCurrentAdId();
        Ad selectAd(int id);
        void updatAd(Ad a);

        Boolean checkUser(String name, String pass);

        void saveAdmin(Admin a);

        List<Ad> searchOnCategory(String ca);

        String[] getAllTitle();

        Ad getAd(int id);

        void removeAd(int id);

        List<Ad> searchByTitle(String ca);
    }
}
