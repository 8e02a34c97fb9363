#!/usr/bin/env bash
# Builds the program and the stand-ins, starts the stand-ins (stubs/NavServer for the online
# invoice service, stubs/SqlServer for MS SQL and the FoxPro DSN) and Debian's aiosmtpd as the
# mail server, then starts the program (./run.sh) or runs the tests under Xvfb (./run.sh test).
# The program's paths (c:\xml\, the temp folder) resolve under MONO_IOMAP=all in the folder .run.
set -e
root=$(cd "$(dirname "$0")" && pwd)
dotnet build -nologo -v q "$root/tests/tests.vbproj"
run="$root/.run"
mkdir -p "$run"/mail/{tmp,new,cur}
# The program runs in .run, the tests in their own folder: each gets the dictionary folder c:\xml\.
for dir in "$run" "$root/tests/bin/Debug/net48"; do
  mkdir -p "$dir/c:/xml"
  cp "$root"/src/xml/*_dict.xml "$dir/c:/xml/"
  ln -sfn 'c:/xml' "$dir/c:\\xml\\"
done
# The driver list of the FoxPro DSN names Debian's FreeTDS ODBC driver where this machine installed it.
printf '[FreeTDS]\nDescription = FreeTDS ODBC driver\nDriver = %s\n' "$(dpkg -L tdsodbc | grep '/libtdsodbc\.so$')" > "$run/odbcinst.ini"
export MONO_IOMAP=all ODBCSYSINI="$run" ODBCINI="$root/stubs/odbc.ini" MAILDIR="$run/mail"
pids=()
trap 'kill "${pids[@]}" 2>/dev/null' EXIT
# FreeTDS signs in to the FoxPro DSN with Kerberos (the DSN holds no user): Debian's KDC, realm FOXPRO.
export KRB5_CONFIG="$run/krb5.conf" KRB5_KDC_PROFILE="$run/kdc.conf" KRB5CCNAME="FILE:$run/krb5cc"
printf '[libdefaults]\ndefault_realm = FOXPRO\ndns_lookup_kdc = false\nrdns = false\n[realms]\nFOXPRO = {\nkdc = 127.0.0.1:18088\n}\n' > "$KRB5_CONFIG"
printf '[kdcdefaults]\nkdc_ports = 18088\nkdc_tcp_ports = 18088\n[realms]\nFOXPRO = {\ndatabase_name = %s/principal\nkey_stash_file = %s/stash\n}\n' "$run" "$run" > "$KRB5_KDC_PROFILE"
rm -f "$run"/principal* "$run/stash"
kdb5_util create -r FOXPRO -s -P "$(head -c 12 /dev/urandom | base64)" > /dev/null
kadmin.local -q "addprinc -pw foxpro foxpro" > /dev/null 2>&1
kadmin.local -q "addprinc -randkey MSSQLSvc/127.0.0.1:14330" > /dev/null 2>&1
krb5kdc -n & pids+=($!)
for stub in NavServer SqlServer; do
  mono "$root/stubs/$stub/bin/Debug/net48/$stub.exe" & pids+=($!)
done
/usr/bin/python3 -m aiosmtpd -n -l 127.0.0.1:2525 -c aiosmtpd.handlers.Mailbox "$run/mail" & pids+=($!)
for port in 18080 14330 2525 18088; do
  timeout 30 bash -c "until (echo >/dev/tcp/127.0.0.1/$port) 2>/dev/null; do sleep 0.2; done"
done
echo foxpro | kinit foxpro > /dev/null
cd "$run"
if [ "$1" = test ]; then
  xvfb-run -a dotnet test --no-build -nologo "$root/tests/tests.vbproj"
else
  mono "$root/src/bin/Debug/net48/tesztvb.exe"
fi
