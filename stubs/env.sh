# Sourced by start.sh and test.sh once they have set here and TEMP: builds the kernel32 stand-in
# if needed and puts the stand-ins of stubs/ in the program's reach (preloaded, on the library
# path for the Declare that names plain "kernel32", and on PATH), with MONO_IOMAP=all and temp.
stubs="$here/stubs"
[ "$stubs/libkernel32.so" -nt "$stubs/kernel32.c" ] || gcc -shared -fPIC -o "$stubs/libkernel32.so" "$stubs/kernel32.c"
export MONO_IOMAP=all LD_PRELOAD="$stubs/libkernel32.so" LD_LIBRARY_PATH="$stubs" PATH="$stubs:$PATH"
export temp="$TEMP"
