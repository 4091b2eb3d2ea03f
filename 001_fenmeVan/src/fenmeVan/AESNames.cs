// The maker's AES helper (fenriVan.Common.NASDAQ.SHARE.telleRex, in stubs/Libraries) under the other names the
// files call it by, and its namespace for the files that call telleRex and its string extension EncryptAES
// without a using line.
global using fenriVan.Common.NASDAQ.SHARE;
global using efinAES = fenriVan.Common.NASDAQ.SHARE.telleRex;
global using tordanoAES = fenriVan.Common.NASDAQ.SHARE.telleRex;
