/*
 * Sends orders, dispatches, invoices, payments and customer-list requests to a REST service over
 * HTTP and returns each outcome as a RestSonuc. The service base address is read from the first
 * settings row when OperasyonERPREST is constructed. Every public call goes through one of two
 * helpers, HttpPost or HttpGet. These build the URL under /api/BllRestServis/ and map success to
 * Sonuc 1 and any failure to Sonuc 99 instead of throwing.
 */
using ObroBex.DAL;
using ObroBex.DAL.Models;
using ObroBex.DAL.Models.LogoView;
using Newtonsoft.Json;
using System;
using System.Collections.Generic;
using System.Data.SqlClient;
using System.Linq;
using System.Net;
using System.Text;
using System.Transactions;

namespace ObroBex.BLL
{
    /// <summary>
    /// Result envelope: Sonuc is 1 on an OK response and 99 on any failure. SonucMesaji holds the
    /// raw response body or an error message. SonucObject holds the parsed JSON, the raw string, or
    /// the caught exception.
    /// </summary>
    public class RestSonuc
    {
        public int Sonuc { get; set; }

        public string SonucMesaji { get; set; } = "";

        public object SonucObject { get; set; } = new object();
    }

    /// <summary>
    /// One document header together with its line items, serialized as a single JSON body by the
    /// save calls.
    /// </summary>
    public class EntOrdficheWithDetails
    {
        public DP_FIS FisBaslik { get; set; } = new DP_FIS();
        public List<DP_FIS_HAREKETLERI> FisDetaylar { get; set; } = new List<DP_FIS_HAREKETLERI>();

    }
    public class OperasyonERPREST
    {

        /// <summary>
        /// Loaded once per instance at construction; a settings change made later is not seen by an
        /// existing instance.
        /// </summary>
        private DP_AYARLAR ayar = new AyarlarRepository().GetAll().FirstOrDefault();
        private string GetRestAdres()
        {
            if (ayar == null || string.IsNullOrEmpty(ayar.REST_ADRES))
                throw new Exception("REST_ADRES ayarı bulunamadı veya boş!");

            return ayar.REST_ADRES.TrimEnd('/');
        }

        private RestSonuc HttpPost(string endpoint, object data, Dictionary<string, string> queryParams = null)
        {
            RestSonuc dnSonuc = new RestSonuc();

            try
            {
                string restAdres = GetRestAdres();
                string url = restAdres + "/api/BllRestServis/" + endpoint;

                // Only values are URL-escaped; keys are used as they are. Example: {kayitKontrol:
                // "true"} appends "?kayitKontrol=true".
                if (queryParams != null && queryParams.Count > 0)
                {
                    string queryString = string.Join("&", queryParams.Select(kvp => kvp.Key + "=" + Uri.EscapeDataString(kvp.Value)));
                    url = url + "?" + queryString;
                }

                string jsonPayload = JsonConvert.SerializeObject(data);

                var httpWebReq = WebRequest.Create(new Uri(url)) as HttpWebRequest;
                httpWebReq.Method = "POST";
                httpWebReq.ContentType = "application/json";
                httpWebReq.Accept = "application/json";
                // Timeout is in milliseconds: 300000 ms is five minutes.
                httpWebReq.Timeout = 300000; // 5 dakika

                byte[] Bytes = System.Text.Encoding.UTF8.GetBytes(jsonPayload);
                httpWebReq.ContentLength = Bytes.Length;

                using (var stream = httpWebReq.GetRequestStream())
                {
                    stream.Write(Bytes, 0, Bytes.Length);
                }

                using (var httpResponse = httpWebReq.GetResponse() as HttpWebResponse)
                {
                    var reader = new System.IO.StreamReader(httpResponse.GetResponseStream());
                    string sonuc = reader.ReadToEnd();

                    // GetResponse throws WebException for error statuses such as 404 or 500, so
                    // those are handled in the catch below. This else only sees other non-OK
                    // codes, for example 201 or 204, which still count as failure.
                    if (httpResponse.StatusCode == HttpStatusCode.OK)
                    {
                        dnSonuc.Sonuc = 1;
                        dnSonuc.SonucMesaji = sonuc;

                        try
                        {
                            // Untyped deserialization yields a JSON token tree rather than a typed
                            // object; callers must convert it themselves.
                            dnSonuc.SonucObject = Newtonsoft.Json.JsonConvert.DeserializeObject(sonuc);
                        }
                        catch
                        {
                            // JSON parse edilemezse string olarak bırak
                            dnSonuc.SonucObject = sonuc;
                        }
                    }
                    else
                    {
                        dnSonuc.Sonuc = 99;
                        dnSonuc.SonucMesaji = sonuc;
                    }
                }
            }
            catch (WebException webEx)
            {
                dnSonuc.Sonuc = 99;

                // When the server answered with an error status, its body is returned as the
                // message. Without a response, for example on timeout or a failed connection, the
                // exception message is used instead.
                if (webEx.Response != null)
                {
                    var httpResponse = (HttpWebResponse)webEx.Response;
                    using (var reader = new System.IO.StreamReader(httpResponse.GetResponseStream()))
                    {
                        dnSonuc.SonucMesaji = reader.ReadToEnd();
                    }
                }
                else
                {
                    dnSonuc.SonucMesaji = webEx.Message;
                }

                dnSonuc.SonucObject = webEx;
            }
            catch (Exception ex)
            {
                dnSonuc.Sonuc = 99;
                dnSonuc.SonucMesaji = ex.Message;
                dnSonuc.SonucObject = ex;
            }

            return dnSonuc;
        }


        /// <summary>
        /// GET counterpart of HttpPost: same URL base, same timeout and the same mapping of results
        /// to 1 or 99, but with no body and no query string.
        /// </summary>
        private RestSonuc HttpGet(string endpoint)
        {
            RestSonuc dnSonuc = new RestSonuc();

            try
            {
                string restAdres = GetRestAdres();
                string url = restAdres + "/api/BllRestServis/" + endpoint;

                var httpWebReq = WebRequest.Create(new Uri(url)) as HttpWebRequest;
                httpWebReq.Method = "GET";
                httpWebReq.Accept = "application/json";
                httpWebReq.Timeout = 300000; // 5 dakika

                using (var httpResponse = httpWebReq.GetResponse() as HttpWebResponse)
                {
                    var reader = new System.IO.StreamReader(httpResponse.GetResponseStream());
                    string sonuc = reader.ReadToEnd();

                    if (httpResponse.StatusCode == HttpStatusCode.OK)
                    {
                        dnSonuc.Sonuc = 1;
                        dnSonuc.SonucMesaji = sonuc;

                        try
                        {
                            dnSonuc.SonucObject = Newtonsoft.Json.JsonConvert.DeserializeObject(sonuc);
                        }
                        catch
                        {
                            // JSON parse edilemezse string olarak bırak
                            dnSonuc.SonucObject = sonuc;
                        }
                    }
                    else
                    {
                        dnSonuc.Sonuc = 99;
                        dnSonuc.SonucMesaji = sonuc;
                    }
                }
            }
            catch (WebException webEx)
            {
                dnSonuc.Sonuc = 99;

                if (webEx.Response != null)
                {
                    var httpResponse = (HttpWebResponse)webEx.Response;
                    using (var reader = new System.IO.StreamReader(httpResponse.GetResponseStream()))
                    {
                        dnSonuc.SonucMesaji = reader.ReadToEnd();
                    }
                }
                else
                {
                    dnSonuc.SonucMesaji = webEx.Message;
                }

                dnSonuc.SonucObject = webEx;
            }
            catch (Exception ex)
            {
                dnSonuc.Sonuc = 99;
                dnSonuc.SonucMesaji = ex.Message;
                dnSonuc.SonucObject = ex;
            }

            return dnSonuc;
        }

        /// <summary>
        /// With kayitKontrol false the dictionary stays empty, so HttpPost adds no query string at
        /// all. With true, "?kayitKontrol=true" is appended.
        /// </summary>
        public RestSonuc SiparisKaydet(EntOrdficheWithDetails siparisVeDetay, bool kayitKontrol = false)
        {
            Dictionary<string, string> queryParams = new Dictionary<string, string>();
            if (kayitKontrol)
            {
                queryParams.Add("kayitKontrol", "true");
            }

            return HttpPost("SiparisKaydet", siparisVeDetay, queryParams);  
        }

        /// <summary>
        /// Same request shape as SiparisKaydet, sent to the dispatch endpoint.
        /// </summary>
        public RestSonuc IrsaliyeKaydet(EntOrdficheWithDetails siparisVeDetay, bool kayitKontrol = false)
        {
            Dictionary<string, string> queryParams = new Dictionary<string, string>();
            if (kayitKontrol)
            {
                queryParams.Add("kayitKontrol", "true");
            }

            return HttpPost("IrsaliyeKaydet", siparisVeDetay, queryParams);
        }

        /// <summary>
        /// Posts the whole list as one JSON array, with no query parameters.
        /// </summary>
        public RestSonuc FaturaKaydet(List<EntOrdficheWithDetails> siparisVeDetaylari)
        {
            return HttpPost("FaturaKaydet", siparisVeDetaylari);
        }

        /// <summary>
        /// Posts a single collection or payment record. The service decides how to book it.
        /// </summary>
        public RestSonuc NakitTahsilatOdemeKaydet(DPV_TAHSILATLAR eklenecekKayit)
        {
            return HttpPost("NakitTahsilatOdemeKaydet", eklenecekKayit);
        }
        public RestSonuc KrediKartiTahsilatOdemeKaydet(DPV_TAHSILATLAR eklenecekKayit)
        {
            return HttpPost("KrediKartiTahsilatOdemeKaydet", eklenecekKayit);
        }

        /// <summary>
        /// Fetches the customer list with a GET. On success, SonucObject holds the parsed JSON
        /// response.
        /// </summary>
        public RestSonuc CariListesiLOGO()
        {
            return HttpGet("CariListesiLOGO");
        }





    }
}
