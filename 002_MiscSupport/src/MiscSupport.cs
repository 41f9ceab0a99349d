// Stand-in for the maker's sign-in broker data unpacking (hidden-string decoding and a sign-in service not rebuilt here):
// it reads the plain sData of the stand-in broker (stubs/SignIn/broker.py), "token~secret~realm"; the maker's form is not read.
using System;

namespace MiscSupport
{
    public class MiscSupport
    {
        //---------------------------------------------------------------------------
        // UnMakeSData: the token, secret and realm of the stand-in broker's sData --
        //---------------------------------------------------------------------------
        public bool UnMakeSData(string sData, string sKey, ref string accessToken, ref string accessSecret,
                                ref string realmId, string alphabet, ref string outReason)
        {
            accessToken = "";
            accessSecret = "";
            realmId = "";
            string[] parts = (sData ?? "").Split('~');
            if (parts.Length != 3 || Array.Exists(parts, p => p == ""))
            {
                outReason = "The sign-in broker's data is not token~secret~realm";
                return false;
            }
            accessToken = parts[0];
            accessSecret = parts[1];
            realmId = parts[2];
            outReason = "";
            return true;
        }
    }
}
