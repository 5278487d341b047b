/* Stand-in for enc600.dll, the encoder card's driver: README.md tells what it does. */
#include <stdio.h>
#define LOG(...) { FILE *f = fopen("enc600.log", "a"); fprintf(f, __VA_ARGS__); fclose(f); }
#define MODES B card, B m1, B m2, B m3, B m4, B m5, B m6
#define CARD_MODES " %d %d %d %d %d %d %d\n", card, m1, m2, m3, m4, m5, m6
typedef unsigned char B;
static long long address[256];
static int zero[256][256], count, mark;

static int find(B card, int axis) { /* axis 0: any */
    FILE *f = fopen("enc600.txt", "r");
    long long a;
    int x, found = 0;
    while (f && !found && fscanf(f, "%lli %d %d %d", &a, &x, &count, &mark) == 4)
        found = a == address[card] && (!axis || x == axis);
    if (f) fclose(f);
    return found;
}

void ENC6_INITIAL(void) LOG("ENC6_INITIAL\n")
void ENC6_END(void) LOG("ENC6_END\n")
B ENC6_REGISTRATION(B card, long long a) { address[card] = a; return card < 3 && find(card, 0); }
int ENC6_GET_ENCODER(B card, B axis) { return find(card, axis) ? count - zero[card][axis] : 0; }
B ENC6_GET_INDEX(B card, B axis) { return find(card, axis) && mark; }
void ENC6_RESET_ENCODER(B card, B axis) { zero[card][axis] = find(card, axis) ? count : 0; }
void ENC6_DO(B card, B state) LOG("ENC6_DO %d %d\n", card, state)
void ENC6_CONFIG(MODES) LOG("ENC6_CONFIG" CARD_MODES)
void ENC6_INIT_CARD(MODES) {
    LOG("ENC6_INIT_CARD" CARD_MODES)
    for (int axis = 1; axis <= 6; axis++) ENC6_RESET_ENCODER(card, axis);
}
