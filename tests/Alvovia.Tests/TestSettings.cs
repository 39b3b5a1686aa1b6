// Mono's printer settings are not safe to load from parallel threads ("No printers are installed"
// at random), and the tests share the library's work folders: run them one at a time.
[assembly: Xunit.CollectionBehavior(DisableTestParallelization = true)]
