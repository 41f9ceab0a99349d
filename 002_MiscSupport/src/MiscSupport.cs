// Stand-in for the maker's sign-in broker data unpacking (hidden-string decoding and a sign-in service not rebuilt here): it decodes nothing.
using System;

namespace MiscSupport
{
    public class MiscSupport
    {
        //---------------------------------------------------------------------------
        // UnMakeSData: always false; the token, secret and realm come back empty --
        //---------------------------------------------------------------------------
        public bool UnMakeSData(string sData, string sKey, ref string accessToken, ref string accessSecret,
                                ref string realmId, string alphabet, ref string outReason)
        {
            accessToken = "";
            accessSecret = "";
            realmId = "";
            outReason = "The sign-in broker's data can't be unpacked here";
            return false;
        }
    }
}
