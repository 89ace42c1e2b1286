namespace DecodeApi.net
{
    /// <summary>Raised by CDecodeApi.OnScanned with the decoded text, its length, symbology and error code.</summary>
    public delegate void ScannerEventHandler(string data, uint nLen, uint barType, int err);

    /// <summary>Raised by CDecodeApi.OnImage when an image capture ends.</summary>
    public delegate void ImageEventHandler(uint n, int err);
}
