using System;
using System.Net;

public class Net
{
    protected Net()
    {
    }

    /// <summary>
    /// Determines if the machine can access the Web
    /// </summary>
    public static bool IsWebAccessible()
    {
        string strTestUrl = "http://www.microsoft.com/";
        bool bGoodConnection = false;

        HttpWebRequest HttpWReq = null;
        HttpWebResponse HttpWResp = null;
        try
        {
            // Only a 200 response counts as accessible; any exception while sending or reading
            // yields false.
            HttpWReq = (HttpWebRequest)WebRequest.Create(strTestUrl);
            // Blocks the caller until a reply arrives or the request times out.
            HttpWResp = (HttpWebResponse)HttpWReq.GetResponse();

            if ( HttpWResp.StatusCode == HttpStatusCode.OK )
            {
				bGoodConnection = true;
            }
        }
        catch (System.Exception)
        {
            bGoodConnection = false;
		}
			finally
        {
            HttpWReq = null;
            // An unclosed response keeps its connection, and later requests wait for it.
            if (HttpWResp != null) HttpWResp.Close();
             HttpWResp = null;
        }

        return bGoodConnection;
    }

}
