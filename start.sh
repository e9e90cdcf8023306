#!/usr/bin/env bash
# Starts the program (LorneTro) with the server stand-in on 127.0.0.1:8731, the addresses in
# 014's App.config. The stand-in reads its standard input and stops when that closes, which
# happens when this script ends. Without a display the program runs under Xvfb.
cd "$(dirname "$0")"
STANDIN=stubs/QUAVOVEXServices/bin/Debug/net48/QUAVOVEXServices.exe
PROGRAM=LorneTro/bin/Debug/net48/LorneTro.exe
[ -f "$STANDIN" ] || dotnet build stubs/QUAVOVEXServices || exit 1
[ -f "$PROGRAM" ] || dotnet build LorneTro/LorneTro.vbproj || exit 1

exec 3> >(exec mono "$STANDIN" --port 8731)
for i in $(seq 50); do
    (exec 4<>/dev/tcp/127.0.0.1/8731) 2>/dev/null && break
    sleep 0.2
done

if [ -n "$DISPLAY" ]; then
    MONO_IOMAP=all mono "$PROGRAM" "$@"
else
    MONO_IOMAP=all xvfb-run -a mono "$PROGRAM" "$@"
fi
status=$?
exec 3>&-
exit $status
