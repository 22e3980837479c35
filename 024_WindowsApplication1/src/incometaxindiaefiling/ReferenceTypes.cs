namespace WindowsApplication1.incometaxindiaefiling {

    /// <remarks/>
    public delegate void getITRVStatusCompletedEventHandler(object sender, getITRVStatusCompletedEventArgs e);
}
