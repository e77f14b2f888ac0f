#!/bin/bash
# Starts the program with the stand-ins of stubs/: libptj.so for ptj.dll, the Fabrikam update
# server (reached as the HTTP proxy) and explorer. It needs an X display.
set -e
cd "$(dirname "$0")"
dotnet build src
dotnet build stubs/Fabrikam
g++ -shared -fPIC -o stubs/libptj.so stubs/ptj.cpp $(pkg-config --cflags --libs poppler-cpp)
PORT=8765
mono stubs/Fabrikam/bin/Debug/net48/Fabrikam.exe $PORT stubs/Fabrikam/www &
trap "kill $!" EXIT
http_proxy=http://127.0.0.1:$PORT LD_LIBRARY_PATH=$PWD/stubs PATH=$PWD/stubs:$PATH mono src/bin/Debug/net48/App.exe
