internal partial class CallSiteHolder
{
    private string currentText;
    private static CallSiteHolder instance;
    private CallSiteHolder()
    {
    }

    public string Text { get => currentText; set => currentText = value; }

    public static CallSiteHolder Instance
    {
        get
        {

            // Created on first access; later calls return the same object, and the private
            // constructor keeps other code from making more.
            if (instance == null)
                instance = new CallSiteHolder();

            return instance;
        }
    }

    public string ProcessText(string data)
    {


        // The double negation means this branch runs only for null, empty or whitespace input,
        // which goes to TextCodec.Encode; any other text is returned unchanged.
        if ((!string.IsNullOrWhiteSpace(data)) == false)
        {
            return TextCodec.Encode(data);
        }
        else
        {
            return data;
        }
    }
}
