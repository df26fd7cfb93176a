// The licence check (LisansKontrol) stays in force: no registration key on this machine, nothing passes.
using System;
using BaseClass;
using Newtonsoft.Json;
using Xunit;

namespace ObroBex.Tests
{
    public class LisansTestleri
    {
        [Fact]
        public void LisansKontrolu_KayitliAnahtarOlmadanGecilmez()
        {
            Assert.Equal("Lisans kaydı bulunamadı. Lütfen programı lisanslayınız.", ObroBex.LisansKontrol.Check(DateTime.Today.AddYears(1)));
        }

        [Fact]
        public void LisansKontrolu_AyarDosyasindaTarihOkunamayincaGecilmez()
        {
            // MConfig.cfg read as App reads it, with no readable licence date; the sales screens' check still refuses.
            JsonConvert.DeserializeObject<MConfigClass>("{\"SonIslemTarihi\":\"\"}");
            Assert.Equal("Lisans süreniz dolmuştur. Lütfen yetkili satıcınızla görüşünüz.", ObroBex.LisansKontrol.Check(DateTime.Parse(MConfigClass.SonIslemTarihi)));
        }
    }
}
