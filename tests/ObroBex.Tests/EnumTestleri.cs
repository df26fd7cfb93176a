// The collections page's payment-type filter and the logs page's kind filter: MyEnum.EnumToList rows as the pages caption them.
using System.Linq;
using ObroBex.DAL.Enums;
using Xunit;

namespace ObroBex.Tests
{
    public class EnumTestleri
    {
        [Fact]
        public void FiltreListeleri_HerDegerBirKezBasligiyla()
        {
            // A value with other spellings (POS 70, VERESİYE 0, ...) is one row; 70 is the card collections' TRCODE the filter passes.
            Assert.Equal("0=VERESİYE,1=NAKİT TAHSİLAT,2=NAKİT ÖDEME,3=BORÇ DEKONTU,4=ALACAK DEKONTU,20=GELEN HAVALE/EFT,21=GÖNDERİLEN HAVALE/EFT,61=ÇEK,63=ÇEK ÖDEME,70=POS,71=POS İADE,72=FİRMA KREDİ KARTI,99=YEMEK ÇEKİ,100=PARÇALI ÖDEME,101=DOLAR,102=PARA PUANI,103=SERBEST,104=KEEP",
                string.Join(",", MyEnum.EnumToList<OdemeTipi>().Select(a => (int)a + "=" + a.StringValue())));
            Assert.Equal("1=Login İşlemi Başarılı,2=Login İşlemi Başarısız,3=Satış Satır Silme,4=Satış İptal,5=Inpos Islemi,6=Satış İşlemi",
                string.Join(",", MyEnum.EnumToList<LogIslemTuru>().Select(a => (int)a + "=" + MyEnum.StringValue(a))));
        }
    }
}
