#!/usr/bin/env bash
# Builds the program and the stand-ins, starts the stand-ins (stubs/NavServer for the online
# invoice service, stubs/SqlServer for MS SQL and the FoxPro DSN) and Debian's aiosmtpd as the
# mail server, then starts the program (./run.sh) or runs the tests under Xvfb (./run.sh test).
# The program's paths (c:\xml\, the temp folder) resolve under MONO_IOMAP=all in the folder .run.
set -e
root=$(cd "$(dirname "$0")" && pwd)
dotnet build -nologo -v q "$root/tests/tests.vbproj"
run="$root/.run"
mkdir -p "$run/c:/xml" "$run"/mail/{tmp,new,cur}
cp "$root"/src/xml/*_dict.xml "$run/c:/xml/"
ln -sfn 'c:/xml' "$run/c:\\xml\\"
export MONO_IOMAP=all ODBCSYSINI="$root/stubs" ODBCINI="$root/stubs/odbc.ini" MAILDIR="$run/mail"
pids=()
trap 'kill "${pids[@]}" 2>/dev/null' EXIT
for stub in NavServer SqlServer; do
  mono "$root/stubs/$stub/bin/Debug/net48/$stub.exe" & pids+=($!)
done
/usr/bin/python3 -m aiosmtpd -n -l 127.0.0.1:2525 -c aiosmtpd.handlers.Mailbox "$run/mail" & pids+=($!)
for port in 18080 14330 2525; do
  timeout 30 bash -c "until (echo >/dev/tcp/127.0.0.1/$port) 2>/dev/null; do sleep 0.2; done"
done
cd "$run"
if [ "$1" = test ]; then
  xvfb-run -a dotnet test --no-build -nologo "$root/tests/tests.vbproj"
else
  mono "$root/src/bin/Debug/net48/tesztvb.exe"
fi
